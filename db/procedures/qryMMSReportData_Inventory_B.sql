-- the store's stock movements of the dates, quantities and cost per item
CREATE PROCEDURE qryMMSReportData_Inventory_B(IN entityID INT, IN startDate VARCHAR(30), IN endDate VARCHAR(30))
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, t.TransactionType, SUM(t.Quantity) AS Quantity, SUM(t.Cost) AS Cost
FROM InventoryTransaction t JOIN Item i ON i.ItemID = t.ItemID
WHERE t.EntityID = entityID AND t.TransactionTime >= CAST(startDate AS DATETIME) AND t.TransactionTime < CAST(endDate AS DATETIME) + INTERVAL 1 DAY
GROUP BY i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, t.TransactionType ORDER BY i.ItemCode, t.TransactionType;
