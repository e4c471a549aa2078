-- the store's audit entries of forecast adjustments whose dates overlap the range
CREATE PROCEDURE qryRENVATECForecastingAuditLogDetails_ListByAdjustmentDate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
  SELECT a.* FROM Audit a
  WHERE a.EventEntityID = entityID AND EXISTS (SELECT 1 FROM AuditForecastAdjustment f WHERE f.AuditID = a.AuditID AND f.StartDate <= endDate AND f.EndDate >= startDate)
  ORDER BY a.AuditDateTime, a.AuditID;
