CREATE PROCEDURE qryMMSEntity_GetPartnerID(IN entityId BIGINT)
SELECT e.PartnerID FROM Entity e WHERE e.EntityID = entityId;
