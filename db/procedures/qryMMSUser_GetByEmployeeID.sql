CREATE PROCEDURE qryMMSUser_GetByEmployeeID(IN employeeID BIGINT)
SELECT u.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS FullName FROM Users u WHERE u.EmployeeID = employeeID;
