CREATE PROCEDURE qryMMSTransactionStockCountLocation_ListVariance_Multi(IN lID BIGINT)
-- Each item of the count (its units: the item's inventory unit, the store's display unit) with its counted quantity, the on hand the ledger gives before the count applies, and the variance at the store's cost.
SELECT d.ItemID, i.ItemCode, i.Description, i.InventoryUnit, e.DisplayUnit, SUM(d.StockCount) AS StockCount, s.OnHand,
  SUM(d.StockCount) - s.OnHand AS VarianceQty, (SUM(d.StockCount) - s.OnHand) * COALESCE(e.InventoryUnitCost, 0) AS VarianceValue
FROM TransactionStockCountLocation l
JOIN TransactionStockCountLocationDetail d ON d.TransactionStockCountLocationID = l.TransactionStockCountLocationID
JOIN Item i ON i.ItemID = d.ItemID
LEFT JOIN EntityItem e ON e.EntityID = l.EntityID AND e.ItemID = d.ItemID
JOIN (SELECT d2.ItemID, (SELECT COALESCE(SUM(t.Quantity), 0) FROM InventoryTransaction t WHERE t.EntityID = l2.EntityID AND t.ItemID = d2.ItemID AND t.TransactionTime < l2.ApplyDate) AS OnHand
      FROM TransactionStockCountLocation l2 JOIN TransactionStockCountLocationDetail d2 ON d2.TransactionStockCountLocationID = l2.TransactionStockCountLocationID
      WHERE l2.TransactionStockCountLocationID = lID GROUP BY d2.ItemID, l2.EntityID, l2.ApplyDate) s ON s.ItemID = d.ItemID
WHERE l.TransactionStockCountLocationID = lID AND d.Apply
GROUP BY d.ItemID, i.ItemCode, i.Description, i.InventoryUnit, e.DisplayUnit, s.OnHand, e.InventoryUnitCost
ORDER BY i.Description;
