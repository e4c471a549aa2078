CREATE PROCEDURE qryMMSEntityUsers_ListByUserID(IN userID BIGINT)
SELECT * FROM EntityUser WHERE EntityUser.UserID = userID ORDER BY EntityUser.EntityID;
