CREATE PROCEDURE qryRENVATECAuditForecastAdjustment_Insert(IN auditID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN adjustmentType INT, IN adjustmentValue DECIMAL(18,4), IN reason VARCHAR(500))
INSERT INTO AuditForecastAdjustment (AuditID, StartDate, EndDate, AdjustmentType, AdjustmentValue, Reason) VALUES (auditID, startDate, endDate, adjustmentType, adjustmentValue, reason);
