CREATE PROCEDURE qryMMSEntity_ListByOnLineOwnerEntityID(IN entityTypeID BIGINT)
-- the open entities of the type that own open entities
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM Entity e WHERE e.EntityTypeID = entityTypeID AND IFNULL(e.Status, 2) NOT IN (3, 4)
  AND EXISTS (SELECT 1 FROM Entity c WHERE c.OwnerEntityID = e.EntityID AND IFNULL(c.Status, 2) NOT IN (3, 4))
ORDER BY e.Entity, e.EntityID;
