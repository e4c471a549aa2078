CREATE PROCEDURE qryMMSEntity_ListOpenStores()
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM Entity e WHERE IFNULL(e.StoreNumber, '') <> '' AND IFNULL(e.Status, 2) NOT IN (3, 4) ORDER BY e.Entity, e.EntityID;
