-- the store's stock movements of the dates, valued at cost and totalled per item class
CREATE PROCEDURE qryMMSReportData_InventoryAggregatedItemClass(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT c.ItemClassID, c.ItemClass,
  SUM(IF(t.TransactionType = 'Purchase', t.Cost, 0)) AS Purchases, SUM(IF(t.TransactionType = 'TransferIn', t.Cost, 0)) AS TransfersIn,
  SUM(IF(t.TransactionType = 'TransferOut', t.Cost, 0)) AS TransfersOut, SUM(IF(t.TransactionType IN ('Sale', 'ProductionUse'), t.Cost, 0)) AS `Usage`,
  SUM(IF(t.TransactionType = 'Waste', t.Cost, 0)) AS Waste
FROM InventoryTransaction t JOIN Item i ON i.ItemID = t.ItemID LEFT JOIN ItemClass c ON c.ItemClassID = i.ItemClassID
WHERE t.EntityID = entityID AND t.TransactionTime >= startDate AND t.TransactionTime < endDate + INTERVAL 1 DAY
GROUP BY c.ItemClassID, c.ItemClass ORDER BY c.ItemClass;
