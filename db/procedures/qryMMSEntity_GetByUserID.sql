CREATE PROCEDURE qryMMSEntity_GetByUserID(IN userID BIGINT)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.Status FROM EntityUser u JOIN Entity e ON e.EntityID = u.EntityID
WHERE u.UserID = userID ORDER BY e.Entity, e.EntityID;
