CREATE TABLE IF NOT EXISTS ForecastingIntroduceItemImpact (
  ForecastingIntroduceItemImpactID BIGINT AUTO_INCREMENT PRIMARY KEY,
  ForecastingIntroduceItemID BIGINT,
  SalesItemID BIGINT,
  Impact DECIMAL(19,4),
  StartDate DATETIME,
  EndDate DATETIME
);
