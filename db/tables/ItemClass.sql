CREATE TABLE IF NOT EXISTS ItemClass (
  ItemClassID BIGINT AUTO_INCREMENT PRIMARY KEY,
  ItemClass VARCHAR(100),
  Description VARCHAR(255),
  ItemSalesUnit VARCHAR(20),
  SalesUnit VARCHAR(20),
  InventoryUnit VARCHAR(20),
  ConversionRate DOUBLE,
  InventoryUnitCost DOUBLE,
  KPIItemClassID BIGINT,
  ItemID BIGINT,
  StocktakeGroupID BIGINT
);
