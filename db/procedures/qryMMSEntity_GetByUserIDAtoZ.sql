CREATE PROCEDURE qryMMSEntity_GetByUserIDAtoZ(IN userID BIGINT, IN includeClosed BOOLEAN, IN entityTypeID INT)
-- the user's entities by name; closed and archived ones when asked for; of the entity type given (0: any)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM EntityUser u JOIN Entity e ON e.EntityID = u.EntityID
WHERE u.UserID = userID AND (includeClosed OR IFNULL(e.Status, 2) NOT IN (3, 4)) AND (IFNULL(entityTypeID, 0) = 0 OR e.EntityTypeID = entityTypeID)
ORDER BY e.Entity, e.EntityID;
