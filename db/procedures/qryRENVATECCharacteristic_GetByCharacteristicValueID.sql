CREATE PROCEDURE qryRENVATECCharacteristic_GetByCharacteristicValueID(IN characteristicValueId INT)
SELECT c.CharacteristicID, c.Name, c.CharacteristicType FROM CharacteristicValue v JOIN Characteristic c ON c.CharacteristicID = v.CharacteristicID WHERE v.CharacteristicValueID = characteristicValueId;
