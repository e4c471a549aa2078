CREATE PROCEDURE qryMMSEntity_UpdatePartnerID(IN entityId BIGINT, IN partnerId INT)
UPDATE Entity e SET e.PartnerID = partnerId WHERE e.EntityID = entityId;
