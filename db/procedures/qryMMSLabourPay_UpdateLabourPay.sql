CREATE PROCEDURE qryMMSLabourPay_UpdateLabourPay(IN entityId BIGINT, IN tradingDay DATETIME, IN employeeId BIGINT, IN jobId BIGINT, IN actualCost DECIMAL(19,4))
INSERT INTO LabourPay (EntityID, TradingDay, EmployeeID, JobID, ActualCost) VALUES (entityId, DATE(tradingDay), employeeId, jobId, actualCost)
ON DUPLICATE KEY UPDATE ActualCost = VALUES(ActualCost);
