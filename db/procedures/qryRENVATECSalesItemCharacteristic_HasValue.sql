CREATE PROCEDURE qryRENVATECSalesItemCharacteristic_HasValue(IN salesItemID BIGINT, IN characteristicValueID INT)
SELECT COUNT(*) FROM SalesItemCharacteristic c WHERE c.SalesItemID = salesItemID AND c.CharacteristicValueID = characteristicValueID;
