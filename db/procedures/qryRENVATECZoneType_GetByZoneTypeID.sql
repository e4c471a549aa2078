CREATE PROCEDURE qryRENVATECZoneType_GetByZoneTypeID(IN zoneTypeId INT)
SELECT t.ZoneTypeID AS ZoneTypeId, t.ZoneType, t.Description, t.CharacteristicID FROM ZoneType t WHERE t.ZoneTypeID = zoneTypeId;
