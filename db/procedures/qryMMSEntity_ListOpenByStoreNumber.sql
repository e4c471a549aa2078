CREATE PROCEDURE qryMMSEntity_ListOpenByStoreNumber(IN storeNumber VARCHAR(20))
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM Entity e WHERE e.StoreNumber = storeNumber AND IFNULL(e.Status, 2) NOT IN (3, 4) ORDER BY e.EntityID;
