CREATE TABLE IF NOT EXISTS ForecastingAdjustmentScale (
  ForecastingAdjustmentScaleID BIGINT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(100) NOT NULL,
  Reason VARCHAR(255),
  Scale DOUBLE NOT NULL,
  StartDateTime DATETIME NOT NULL,
  EndDateTime DATETIME NOT NULL,
  AboveStore VARCHAR(50),
  CreatedByEntityID BIGINT,
  EntityID BIGINT NOT NULL,
  UNIQUE KEY (Name, EntityID)
);
