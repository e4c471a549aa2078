CREATE PROCEDURE qryMMSEntity_GetByEntityID(IN entityID BIGINT)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status, e.SkinID FROM Entity e WHERE e.EntityID = entityID;
