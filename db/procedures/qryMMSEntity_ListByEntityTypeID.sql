CREATE PROCEDURE qryMMSEntity_ListByEntityTypeID(IN entityTypeID BIGINT)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM Entity e WHERE e.EntityTypeID = entityTypeID ORDER BY e.Entity, e.EntityID;
