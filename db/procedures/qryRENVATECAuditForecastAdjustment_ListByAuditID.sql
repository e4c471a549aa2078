CREATE PROCEDURE qryRENVATECAuditForecastAdjustment_ListByAuditID(IN auditID BIGINT)
SELECT f.StartDate, f.EndDate, f.AdjustmentType, f.AdjustmentValue, f.Reason FROM AuditForecastAdjustment f WHERE f.AuditID = auditID ORDER BY f.AuditForecastAdjustmentID;
