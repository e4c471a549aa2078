CREATE PROCEDURE qryRENVATEC_CheckExist_AutoZoneType(IN zoneType VARCHAR(50))
SELECT COUNT(*) FROM ZoneType t WHERE t.ZoneType = zoneType AND t.CharacteristicID IS NOT NULL;
