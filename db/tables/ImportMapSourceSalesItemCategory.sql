CREATE TABLE IF NOT EXISTS ImportMapSourceSalesItemCategory (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  SourceCategoryID VARCHAR(50) NOT NULL,
  ItemSalesCategoryID BIGINT NOT NULL,
  PRIMARY KEY (ImportMapSourceID, ImportEntityID, SourceCategoryID)
);
