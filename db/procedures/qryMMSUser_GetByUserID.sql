CREATE PROCEDURE qryMMSUser_GetByUserID(IN userID BIGINT)
SELECT u.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS FullName FROM Users u WHERE u.UserID = userID;
