CREATE PROCEDURE qryMMSEntity_GetEntityIDByGlobalStoreNumber(IN globalStoreNumber VARCHAR(50))
SELECT e.EntityID FROM Entity e WHERE e.GlobalStoreNumber = globalStoreNumber ORDER BY e.EntityID LIMIT 1;
