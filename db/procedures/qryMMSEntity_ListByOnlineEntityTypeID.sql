CREATE PROCEDURE qryMMSEntity_ListByOnlineEntityTypeID(IN entityTypeID BIGINT)
-- the open entities of the type
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM Entity e WHERE e.EntityTypeID = entityTypeID AND IFNULL(e.Status, 2) NOT IN (3, 4) ORDER BY e.Entity, e.EntityID;
