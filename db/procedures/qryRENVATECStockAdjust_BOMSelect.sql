CREATE PROCEDURE qryRENVATECStockAdjust_BOMSelect(IN itemID BIGINT, IN itemCost DECIMAL(19,4), IN groupId BIGINT)
-- The item's BOM components of the item group (0: any), each with its share of the item's cost by its part of the BOM cost
SELECT b.ItemID, i.ItemCode, i.Description, b.InventoryUnit, b.InventoryUnitAmount, b.InventoryUnitCost,
  IF(t.Total = 0, 0, itemCost * b.InventoryUnitAmount * b.InventoryUnitCost / t.Total) AS ItemCost
FROM ItemBOM b JOIN Item i ON i.ItemID = b.ItemID
CROSS JOIN (SELECT IFNULL(SUM(InventoryUnitAmount * InventoryUnitCost), 0) AS Total FROM ItemBOM WHERE BOMID = itemID) t
WHERE b.BOMID = itemID AND (groupId = 0 OR i.ItemGroupID = groupId) AND IFNULL(i.ItemType, '') <> 'NonStock'
ORDER BY i.Description, b.ItemBOMID;
