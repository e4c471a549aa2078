CREATE PROCEDURE qryMMSEntity_GetOwnerEntityByEntityID(IN entityID BIGINT)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM Entity c JOIN Entity e ON e.EntityID = c.OwnerEntityID WHERE c.EntityID = entityID;
