CREATE PROCEDURE qryMMSEntity_ListOnlineStoresByPrincipal(IN entityTypeID BIGINT)
-- the open stores under each open entity of the type (their principal), by principal
WITH RECURSIVE tree AS (
  SELECT p.EntityID AS PrincipalID, p.EntityID FROM Entity p WHERE p.EntityTypeID = entityTypeID AND IFNULL(p.Status, 2) NOT IN (3, 4)
  UNION SELECT tree.PrincipalID, child.EntityID FROM Entity child JOIN tree ON child.OwnerEntityID = tree.EntityID
)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status, tree.PrincipalID, p.Entity AS Principal FROM tree JOIN Entity e ON e.EntityID = tree.EntityID JOIN Entity p ON p.EntityID = tree.PrincipalID
WHERE IFNULL(e.StoreNumber, '') <> '' AND IFNULL(e.Status, 2) NOT IN (3, 4) ORDER BY p.Entity, e.Entity, e.EntityID;
