CREATE TABLE IF NOT EXISTS ForecastingRule (
  ForecastingRuleID BIGINT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(100) NOT NULL,
  Description VARCHAR(255),
  `Interval` VARCHAR(10),
  IntervalGrouping VARCHAR(10),
  Weeks VARCHAR(10),
  RemoveHighLow VARCHAR(10),
  UseBudget BOOLEAN NOT NULL DEFAULT 0,
  LastYearWeighting VARCHAR(10)
);
