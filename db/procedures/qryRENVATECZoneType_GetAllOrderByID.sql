CREATE PROCEDURE qryRENVATECZoneType_GetAllOrderByID()
SELECT t.ZoneTypeID AS ZoneTypeId, t.ZoneType, t.Description, t.CharacteristicID FROM ZoneType t ORDER BY t.ZoneTypeID;
