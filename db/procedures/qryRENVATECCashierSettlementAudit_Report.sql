-- the cashier settlement (cash deposit) changes audited at the entity between its open and close times, totalled per user and field
CREATE PROCEDURE qryRENVATECCashierSettlementAudit_Report(IN start DATETIME, IN endValue DATETIME, IN entityID BIGINT)
SELECT a.UserName, a.FullName, d.AuditField, COUNT(*) AS Adjustments, SUM(CAST(d.NewValue AS DECIMAL(19,4)) - CAST(d.OldValue AS DECIMAL(19,4))) AS AdjustedBy
FROM Audit a JOIN AuditCashDeposit d ON d.AuditID = a.AuditID
WHERE a.AuditCategoryID = 11 AND a.EventEntityID = entityID AND a.EventEntityLocalDateTime >= start AND a.EventEntityLocalDateTime <= endValue
GROUP BY a.UserName, a.FullName, d.AuditField
ORDER BY a.FullName, d.AuditField;
