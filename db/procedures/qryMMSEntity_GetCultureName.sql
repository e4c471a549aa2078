CREATE PROCEDURE qryMMSEntity_GetCultureName(IN entityID BIGINT)
SELECT e.CultureName FROM Entity e WHERE e.EntityID = entityID;
