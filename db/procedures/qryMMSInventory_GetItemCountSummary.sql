CREATE PROCEDURE qryMMSInventory_GetItemCountSummary(IN entityID BIGINT, IN monthEndDate DATETIME)
-- Each item of the store with its on hand at the end of the month's last day, and that stock's value at the store's cost.
SELECT e.ItemID, i.ItemCode, i.Description, i.InventoryUnit, COALESCE(SUM(t.Quantity), 0) AS OnHandQty,
  COALESCE(SUM(t.Quantity), 0) * COALESCE(e.InventoryUnitCost, 0) AS OnHandValue
FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
LEFT JOIN InventoryTransaction t ON t.EntityID = e.EntityID AND t.ItemID = e.ItemID AND t.TransactionTime < DATE(monthEndDate) + INTERVAL 1 DAY
WHERE e.EntityID = entityID
GROUP BY e.ItemID, i.ItemCode, i.Description, i.InventoryUnit, e.InventoryUnitCost
ORDER BY i.ItemCode;
