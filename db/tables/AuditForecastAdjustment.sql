CREATE TABLE AuditForecastAdjustment (
  AuditForecastAdjustmentID BIGINT AUTO_INCREMENT PRIMARY KEY,
  AuditID BIGINT NOT NULL,
  StartDate DATETIME,
  EndDate DATETIME,
  AdjustmentType INT,
  AdjustmentValue DECIMAL(18,4),
  Reason VARCHAR(500)
);
