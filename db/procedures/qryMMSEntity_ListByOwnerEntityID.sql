CREATE PROCEDURE qryMMSEntity_ListByOwnerEntityID(IN ownerEntityID BIGINT)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM Entity e WHERE e.OwnerEntityID = ownerEntityID ORDER BY e.Entity, e.EntityID;
