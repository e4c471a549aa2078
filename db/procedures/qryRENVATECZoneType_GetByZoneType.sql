CREATE PROCEDURE qryRENVATECZoneType_GetByZoneType(IN zoneType VARCHAR(50))
SELECT t.ZoneTypeID AS ZoneTypeId, t.ZoneType, t.Description, t.CharacteristicID FROM ZoneType t WHERE t.ZoneType = zoneType;
