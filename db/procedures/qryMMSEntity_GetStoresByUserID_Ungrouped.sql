CREATE PROCEDURE qryMMSEntity_GetStoresByUserID_Ungrouped(IN userID BIGINT, IN includeClosed BOOLEAN, IN entityTypeID INT)
-- the stores (entities with a store number) at or under the user's entities, in one list; closed and archived ones when asked for; of the entity type given (0: any)
WITH RECURSIVE tree AS (
  SELECT u.EntityID FROM EntityUser u WHERE u.UserID = userID
  UNION SELECT child.EntityID FROM Entity child JOIN tree ON child.OwnerEntityID = tree.EntityID
)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM tree JOIN Entity e ON e.EntityID = tree.EntityID
WHERE IFNULL(e.StoreNumber, '') <> '' AND (includeClosed OR IFNULL(e.Status, 2) NOT IN (3, 4)) AND (IFNULL(entityTypeID, 0) = 0 OR e.EntityTypeID = entityTypeID)
ORDER BY e.Entity, e.EntityID;
