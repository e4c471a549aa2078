CREATE PROCEDURE qryMMSEntity_ListAllStores()
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM Entity e WHERE IFNULL(e.StoreNumber, '') <> '' ORDER BY e.Entity, e.EntityID;
