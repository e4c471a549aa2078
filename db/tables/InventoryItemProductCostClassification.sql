CREATE TABLE IF NOT EXISTS InventoryItemProductCostClassification (
  ItemID BIGINT PRIMARY KEY,
  ProductCostClassificationID BIGINT NOT NULL
);
