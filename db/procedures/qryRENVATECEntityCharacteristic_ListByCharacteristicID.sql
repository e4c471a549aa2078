CREATE PROCEDURE qryRENVATECEntityCharacteristic_ListByCharacteristicID(IN characteristicId BIGINT)
SELECT c.EntityID, c.CharacteristicValueID, v.CharacteristicValue FROM EntityCharacteristic c JOIN CharacteristicValue v ON v.CharacteristicValueID = c.CharacteristicValueID
WHERE v.CharacteristicID = characteristicId ORDER BY c.EntityID, c.CharacteristicValueID;
