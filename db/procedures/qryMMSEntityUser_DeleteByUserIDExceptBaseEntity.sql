CREATE PROCEDURE qryMMSEntityUser_DeleteByUserIDExceptBaseEntity(IN entityIDs TEXT, IN userID BIGINT)
DELETE e FROM EntityUser e WHERE e.UserID = userID AND FIND_IN_SET(e.EntityID, REPLACE(entityIDs, ' ', '')) > 0
  AND e.EntityID <> COALESCE((SELECT u.EntityID FROM Users u WHERE u.UserID = userID), 0);
