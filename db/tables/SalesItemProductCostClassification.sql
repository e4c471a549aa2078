CREATE TABLE IF NOT EXISTS SalesItemProductCostClassification (
  SalesItemID BIGINT PRIMARY KEY,
  ProductCostClassificationID BIGINT NOT NULL
);
