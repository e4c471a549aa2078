CREATE PROCEDURE qryMMSEntity_GetByEntityID(IN entityID BIGINT)
SELECT e.EntityID, e.SkinID FROM Entity e WHERE e.EntityID = entityID;
