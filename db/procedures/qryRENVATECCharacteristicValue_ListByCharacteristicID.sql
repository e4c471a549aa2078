CREATE PROCEDURE qryRENVATECCharacteristicValue_ListByCharacteristicID(IN characteristicId INT)
SELECT v.CharacteristicValueID, v.CharacteristicID, v.CharacteristicValue FROM CharacteristicValue v WHERE v.CharacteristicID = characteristicId ORDER BY v.CharacteristicValue;
