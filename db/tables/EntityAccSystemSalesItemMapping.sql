CREATE TABLE IF NOT EXISTS EntityAccSystemSalesItemMapping (
  ExportEntityID BIGINT NOT NULL,
  AccSystemID BIGINT NOT NULL,
  SalesItemMappingID BIGINT NOT NULL,
  SalesItemCategoryID BIGINT NOT NULL,
  AccountName VARCHAR(200),
  AccountNumber VARCHAR(50),
  AccountNameAdditional VARCHAR(200),
  AccountNumberAdditional VARCHAR(50),
  PRIMARY KEY (ExportEntityID, AccSystemID, SalesItemMappingID, SalesItemCategoryID)
);
