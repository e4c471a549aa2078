CREATE PROCEDURE qryRENVATECStockAdjust_Select(IN entityId BIGINT, IN itemID BIGINT, IN itemCost DECIMAL(19,4))
-- The store's item for a stock adjustment unless it is a non-stock item, costed at the cost given (0: the store's cost)
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, ei.EntityID, IF(itemCost = 0, ei.InventoryUnitCost, itemCost) AS ItemCost
FROM Item i JOIN EntityItem ei ON ei.ItemID = i.ItemID AND ei.EntityID = entityId
WHERE i.ItemID = itemID AND IFNULL(i.ItemType, '') <> 'NonStock';
