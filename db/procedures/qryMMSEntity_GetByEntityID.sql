CREATE PROCEDURE qryMMSEntity_GetByEntityID(IN entityID BIGINT)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status, e.SkinID, e.PurchaseJournal, e.AccSystemID FROM Entity e WHERE e.EntityID = entityID;
