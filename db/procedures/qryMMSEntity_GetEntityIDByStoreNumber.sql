CREATE PROCEDURE qryMMSEntity_GetEntityIDByStoreNumber(IN storeNumber VARCHAR(20))
SELECT e.EntityID FROM Entity e WHERE e.StoreNumber = storeNumber;
