CREATE PROCEDURE qryMMSAccountExport_WeeklyStockTakeCheck(IN entityID BIGINT, IN endDate DATETIME)
SELECT e.Entity, i.ItemID, i.ItemCode, i.Description
FROM EntityItem ei JOIN Item i ON i.ItemID = ei.ItemID LEFT JOIN Entity e ON e.EntityID = ei.EntityID
WHERE ei.EntityID = entityID AND ei.CountTypeDefault = 2 AND COALESCE(ei.InUse, TRUE)
  AND NOT EXISTS (SELECT 1 FROM TransactionStockCountLocation s JOIN TransactionStockCountLocationDetail d ON d.TransactionStockCountLocationID = s.TransactionStockCountLocationID
                  WHERE s.EntityID = ei.EntityID AND d.ItemID = ei.ItemID AND s.Status = 'Applied'
                    AND s.ApplyDate >= DATE_SUB(DATE(endDate), INTERVAL 6 DAY) AND s.ApplyDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY))
ORDER BY i.ItemCode, i.ItemID;
