CREATE TABLE IF NOT EXISTS ImportMapSourceSalesItem (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  SourceSalesItemID VARCHAR(50) NOT NULL,
  SalesItemID BIGINT NOT NULL,
  PRIMARY KEY (ImportMapSourceID, ImportEntityID, SourceSalesItemID)
);
