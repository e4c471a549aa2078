DELIMITER //
CREATE PROCEDURE qryMMSInventoryItem_SaveCostClassification(IN itemID BIGINT, IN name VARCHAR(100))
BEGIN
  -- The item's link to the classification of that name; none when no name is given.
  DELETE FROM InventoryItemProductCostClassification WHERE InventoryItemProductCostClassification.ItemID = itemID;
  INSERT INTO InventoryItemProductCostClassification (ItemID, ProductCostClassificationID)
  SELECT itemID, p.ProductCostClassificationID FROM ProductCostClassification p WHERE p.Name = name;
END//
DELIMITER ;
