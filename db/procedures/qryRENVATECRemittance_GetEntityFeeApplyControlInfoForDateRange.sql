CREATE PROCEDURE qryRENVATECRemittance_GetEntityFeeApplyControlInfoForDateRange(IN entityID BIGINT, IN feeID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT CAST(DATE(t.TransactionDate) AS DATETIME) AS `Date`, t.ControlInfoID, SUM(t.ControlInfoAmount) AS TotalAmount FROM TransactionControlInfo t
WHERE t.EntityID = entityID AND t.TransactionDate >= startDate AND t.TransactionDate < DATE(endDate) + INTERVAL 1 DAY
  AND t.ControlInfoID IN (SELECT c.ControlInfoID FROM FeeApplyObjectControlInfo c JOIN EntityFee f ON f.FeeApplyObjectID = c.FeeApplyObjectID WHERE f.EntityID = entityID AND f.FeeID = feeID)
GROUP BY DATE(t.TransactionDate), t.ControlInfoID ORDER BY DATE(t.TransactionDate), t.ControlInfoID;
