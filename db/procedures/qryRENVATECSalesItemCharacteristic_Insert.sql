CREATE PROCEDURE qryRENVATECSalesItemCharacteristic_Insert(IN salesItemID BIGINT, IN characteristicValueID INT)
INSERT INTO SalesItemCharacteristic (SalesItemID, CharacteristicValueID) VALUES (salesItemID, characteristicValueID);
