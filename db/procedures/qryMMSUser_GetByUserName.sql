CREATE PROCEDURE qryMMSUser_GetByUserName(IN userName VARCHAR(256))
SELECT u.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS FullName FROM Users u WHERE u.UserName = userName;
