CREATE PROCEDURE qryRENVATECEntity_GetSkin(IN entityId BIGINT)
SELECT Entity.SkinID FROM Entity WHERE Entity.EntityID = entityId;
