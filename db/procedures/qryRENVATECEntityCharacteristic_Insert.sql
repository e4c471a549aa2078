CREATE PROCEDURE qryRENVATECEntityCharacteristic_Insert(IN entityID BIGINT, IN characteristicValueID INT)
INSERT INTO EntityCharacteristic (EntityID, CharacteristicValueID) VALUES (entityID, characteristicValueID);
