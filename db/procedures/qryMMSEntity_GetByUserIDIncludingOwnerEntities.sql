CREATE PROCEDURE qryMMSEntity_GetByUserIDIncludingOwnerEntities(IN userID BIGINT, IN includeClosed BOOLEAN, IN entityTypeID INT)
-- the user's entities and every entity above them; closed and archived ones when asked for; of the entity type given (0: any)
WITH RECURSIVE owners AS (
  SELECT u.EntityID FROM EntityUser u WHERE u.UserID = userID
  UNION SELECT o.OwnerEntityID FROM Entity o JOIN owners ON o.EntityID = owners.EntityID WHERE o.OwnerEntityID IS NOT NULL
)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM owners JOIN Entity e ON e.EntityID = owners.EntityID
WHERE (includeClosed OR IFNULL(e.Status, 2) NOT IN (3, 4)) AND (IFNULL(entityTypeID, 0) = 0 OR e.EntityTypeID = entityTypeID)
ORDER BY e.Entity, e.EntityID;
