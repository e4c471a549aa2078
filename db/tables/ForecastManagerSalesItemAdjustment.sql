CREATE TABLE ForecastManagerSalesItemAdjustment (
  Id BIGINT AUTO_INCREMENT PRIMARY KEY,
  ForecastId BIGINT NOT NULL,
  SalesItemCode VARCHAR(50),
  AdjustedDate DATETIME NOT NULL
);
