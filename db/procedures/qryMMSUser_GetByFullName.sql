CREATE PROCEDURE qryMMSUser_GetByFullName(IN fullName VARCHAR(300))
SELECT u.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS FullName FROM Users u WHERE CONCAT_WS(' ', u.FirstName, u.LastName) = fullName ORDER BY u.UserID LIMIT 1;
