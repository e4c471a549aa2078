CREATE PROCEDURE qryRENVATECCharacteristic_GetIDByName(IN name VARCHAR(100))
SELECT c.CharacteristicID FROM Characteristic c WHERE c.Name = name ORDER BY c.CharacteristicID LIMIT 1;
