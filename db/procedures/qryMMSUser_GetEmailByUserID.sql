CREATE PROCEDURE qryMMSUser_GetEmailByUserID(IN userID BIGINT)
SELECT u.Email FROM Users u WHERE u.UserID = userID;
