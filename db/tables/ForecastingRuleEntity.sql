CREATE TABLE IF NOT EXISTS ForecastingRuleEntity (
  EntityID BIGINT PRIMARY KEY,
  ForecastingRuleID BIGINT NOT NULL,
  CopyEntityID BIGINT,
  CopyDateEnd DATETIME
);
