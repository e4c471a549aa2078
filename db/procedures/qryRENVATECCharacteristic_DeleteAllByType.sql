DROP PROCEDURE IF EXISTS qryRENVATECCharacteristic_DeleteAllByType;
DELIMITER //
CREATE PROCEDURE qryRENVATECCharacteristic_DeleteAllByType(IN characteristicType INT)
BEGIN
  -- the characteristics of the type, their values and the values' uses
  DELETE s FROM SalesItemCharacteristic s JOIN CharacteristicValue v ON v.CharacteristicValueID = s.CharacteristicValueID JOIN Characteristic c ON c.CharacteristicID = v.CharacteristicID WHERE c.CharacteristicType = characteristicType;
  DELETE ec FROM EntityCharacteristic ec JOIN CharacteristicValue v ON v.CharacteristicValueID = ec.CharacteristicValueID JOIN Characteristic c ON c.CharacteristicID = v.CharacteristicID WHERE c.CharacteristicType = characteristicType;
  DELETE v FROM CharacteristicValue v JOIN Characteristic c ON c.CharacteristicID = v.CharacteristicID WHERE c.CharacteristicType = characteristicType;
  DELETE c FROM Characteristic c WHERE c.CharacteristicType = characteristicType;
END//
DELIMITER ;
