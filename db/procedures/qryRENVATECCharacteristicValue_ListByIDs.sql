CREATE PROCEDURE qryRENVATECCharacteristicValue_ListByIDs(IN characteristicValues TEXT)
SELECT v.CharacteristicValueID, v.CharacteristicID, v.CharacteristicValue FROM CharacteristicValue v WHERE FIND_IN_SET(v.CharacteristicValueID, REPLACE(characteristicValues, ' ', '')) > 0 ORDER BY v.CharacteristicValue;
