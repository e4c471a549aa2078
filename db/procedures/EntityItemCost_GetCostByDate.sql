CREATE PROCEDURE EntityItemCost_GetCostByDate(IN fromEntityID BIGINT, IN itemID BIGINT, IN transferDate DATETIME)
-- The store's unit cost of the item on the date: that of its last costed movement by then, else the item's inventory unit cost at the store (0 when it has none)
SELECT IFNULL((SELECT t.UnitCost FROM InventoryTransaction t WHERE t.EntityID = fromEntityID AND t.ItemID = itemID AND t.UnitCost IS NOT NULL AND t.TransactionTime <= transferDate
  ORDER BY t.TransactionTime DESC, t.InventoryTransactionID DESC LIMIT 1),
  IFNULL((SELECT ei.InventoryUnitCost FROM EntityItem ei WHERE ei.EntityID = fromEntityID AND ei.ItemID = itemID), 0)) AS Cost;
