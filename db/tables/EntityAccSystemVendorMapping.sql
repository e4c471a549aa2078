CREATE TABLE IF NOT EXISTS EntityAccSystemVendorMapping (
  ExportEntityID BIGINT NOT NULL,
  AccSystemID BIGINT NOT NULL,
  VendorID BIGINT NOT NULL,
  AccountName VARCHAR(200),
  AccountNumber VARCHAR(50),
  AccountNameAdditional VARCHAR(200),
  AccountNumberAdditional VARCHAR(50),
  PRIMARY KEY (ExportEntityID, AccSystemID, VendorID)
);
