CREATE PROCEDURE qryRENVATECCharacteristicValue_ListByNameStartingWith(IN name VARCHAR(100))
SELECT v.CharacteristicValueID, v.CharacteristicID, v.CharacteristicValue, c.Name FROM CharacteristicValue v JOIN Characteristic c ON c.CharacteristicID = v.CharacteristicID
WHERE v.CharacteristicValue LIKE CONCAT(name, '%') ORDER BY v.CharacteristicValue, c.Name;
