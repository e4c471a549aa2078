CREATE PROCEDURE qryRENVATECEntityCharacteristic_DeleteByEntityID(IN entityID BIGINT)
DELETE c FROM EntityCharacteristic c WHERE c.EntityID = entityID;
