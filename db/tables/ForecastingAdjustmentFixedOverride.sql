CREATE TABLE IF NOT EXISTS ForecastingAdjustmentFixedOverride (
  ForecastingAdjustmentFixedOverrideID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  `Date` DATETIME NOT NULL,
  AmountOverride DECIMAL(19,4) NOT NULL
);
