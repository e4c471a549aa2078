CREATE PROCEDURE qryRENVATEC_Create_Zone(IN zoneType VARCHAR(50), IN zone VARCHAR(100), IN characteristicValueId INT)
INSERT INTO Zone (Zone, ZoneTypeID, CharacteristicValueID) SELECT zone, t.ZoneTypeID, characteristicValueId FROM ZoneType t WHERE t.ZoneType = zoneType AND t.CharacteristicID IS NOT NULL;
