CREATE PROCEDURE qryRENVATECEntityZone_InsertAutoZone(IN entityID BIGINT, IN characteristicValueID INT)
INSERT IGNORE INTO EntityZone (EntityID, ZoneID) SELECT entityID, z.ZoneID FROM Zone z WHERE z.CharacteristicValueID = characteristicValueID;
