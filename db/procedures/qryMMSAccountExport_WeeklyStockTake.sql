CREATE PROCEDURE qryMMSAccountExport_WeeklyStockTake(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT)
SELECT s.ApplyDate AS TransactionDate, SUM(d.StockCount * COALESCE(ei.InventoryUnitCost, 0)) AS TotalAdjustedStockValue,
       c.eCompanyNumber, c.eCountryCode, c.eBrandID, c.eCostCenter, a.glInventoryAccountNumber, a.glStockMovementAccountNumber
FROM TransactionStockCountLocation s
JOIN TransactionStockCountLocationDetail d ON d.TransactionStockCountLocationID = s.TransactionStockCountLocationID
LEFT JOIN EntityItem ei ON ei.EntityID = s.EntityID AND ei.ItemID = d.ItemID
JOIN ExportEntityAccSystemAccountClassCode c ON c.ExportEntityID = exportEntityID AND c.AccSystemID = accSystemID AND c.EntityID = s.EntityID
CROSS JOIN (SELECT MAX(CASE WHEN m.AccountMapping = 'Inventory' THEN a.AccountNumber END) AS glInventoryAccountNumber, MAX(CASE WHEN m.AccountMapping = 'StockMovement' THEN a.AccountNumber END) AS glStockMovementAccountNumber
      FROM EntityAccSystemAccountMapping a JOIN AccountMapping m ON m.AccountMappingID = a.AccountMappingID
      WHERE a.ExportEntityID = exportEntityID AND a.AccSystemID = accSystemID) a
WHERE s.TransactionStockCountLocationID = (SELECT l.TransactionStockCountLocationID FROM TransactionStockCountLocation l
                                           WHERE l.EntityID = entityID AND l.Status = 'Applied' AND l.ApplyDate >= startDate AND l.ApplyDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
                                           ORDER BY l.ApplyDate DESC, l.TransactionStockCountLocationID DESC LIMIT 1)
GROUP BY s.TransactionStockCountLocationID, s.ApplyDate, c.eCompanyNumber, c.eCountryCode, c.eBrandID, c.eCostCenter, a.glInventoryAccountNumber, a.glStockMovementAccountNumber;
