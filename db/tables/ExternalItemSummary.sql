CREATE TABLE IF NOT EXISTS ExternalItemSummary (
  ExternalItemSummaryID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  BusinessDay DATETIME NOT NULL,
  ItemID BIGINT NOT NULL,
  UnitType VARCHAR(50),
  BeginQuantity DECIMAL(18,4),
  ReceivedQuantity DECIMAL(18,4),
  TransferQuantity DECIMAL(18,4),
  WasteQuantity DECIMAL(18,4),
  EndQuantity DECIMAL(18,4),
  ActualUsage DECIMAL(18,4),
  TheoreticalUsage DECIMAL(18,4),
  VarianceQuantity DECIMAL(18,4),
  VarianceCost DECIMAL(19,4),
  VariancePercentage DECIMAL(18,4),
  PercentageOfSales DECIMAL(18,4),
  ActualCost DECIMAL(19,4)
);
