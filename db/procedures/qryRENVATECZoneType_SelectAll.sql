CREATE PROCEDURE qryRENVATECZoneType_SelectAll()
SELECT t.ZoneTypeID AS ZoneTypeId, t.ZoneType, t.Description, t.CharacteristicID FROM ZoneType t ORDER BY t.ZoneType;
