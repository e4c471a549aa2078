CREATE PROCEDURE qryMMSUser_GetByEmployeeNumber(IN employeeNumber VARCHAR(50), IN entityID BIGINT)
SELECT u.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS FullName FROM Users u
WHERE u.EmployeeNumber = employeeNumber AND (entityID = 0 OR u.EntityID = entityID);
