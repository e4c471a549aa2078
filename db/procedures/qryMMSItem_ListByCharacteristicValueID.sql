CREATE PROCEDURE qryMMSItem_ListByCharacteristicValueID(IN characteristicValueID INT)
-- The items that carry a characteristic value
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i JOIN ItemCharacteristic c ON c.ItemID = i.ItemID
WHERE c.CharacteristicValueID = characteristicValueID ORDER BY i.Description, i.ItemID;
