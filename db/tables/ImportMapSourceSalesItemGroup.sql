CREATE TABLE IF NOT EXISTS ImportMapSourceSalesItemGroup (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  SourceGroupID VARCHAR(50) NOT NULL,
  SalesItemGroupID BIGINT NOT NULL,
  PRIMARY KEY (ImportMapSourceID, ImportEntityID, SourceGroupID)
);
