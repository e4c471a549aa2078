CREATE TABLE IF NOT EXISTS ForecastingAdjustmentLimit (
  EntityID BIGINT PRIMARY KEY,
  MaxDailyForecast DECIMAL(19,4) NOT NULL
);
