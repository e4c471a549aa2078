CREATE PROCEDURE qryRENVATEC_Update_ZoneType(IN characteristicId INT, IN zoneType VARCHAR(50))
UPDATE ZoneType t SET t.ZoneType = zoneType WHERE t.CharacteristicID = characteristicId;
