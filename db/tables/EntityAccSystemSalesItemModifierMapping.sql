CREATE TABLE IF NOT EXISTS EntityAccSystemSalesItemModifierMapping (
  EntityAccSystemSalesItemModifierMappingID BIGINT AUTO_INCREMENT PRIMARY KEY,
  ExportEntityID BIGINT NOT NULL,
  AccSystemID BIGINT NOT NULL,
  SalesItemID BIGINT NOT NULL,
  AccountName VARCHAR(200),
  AccountNumber VARCHAR(50),
  AccountNameAdditional VARCHAR(200),
  AccountNumberAdditional VARCHAR(50)
);
