CREATE PROCEDURE qryRENVATECEntityZone_DeleteAutoZone(IN entityId BIGINT)
DELETE ez FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID WHERE ez.EntityID = entityId AND z.CharacteristicValueID IS NOT NULL;
