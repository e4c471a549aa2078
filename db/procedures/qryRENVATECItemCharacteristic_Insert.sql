CREATE PROCEDURE qryRENVATECItemCharacteristic_Insert(IN itemID BIGINT, IN characteristicValueID INT)
INSERT INTO ItemCharacteristic (ItemID, CharacteristicValueID) VALUES (itemID, characteristicValueID);
