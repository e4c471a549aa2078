CREATE TABLE IF NOT EXISTS EntityAccSystemAccountMapping (
  ExportEntityID BIGINT NOT NULL,
  AccSystemID BIGINT NOT NULL,
  AccountMappingID BIGINT NOT NULL,
  AccountName VARCHAR(200),
  AccountNumber VARCHAR(50),
  AccountKey3 VARCHAR(50),
  AccountKey4 VARCHAR(50),
  AccountKey5 VARCHAR(50),
  PRIMARY KEY (ExportEntityID, AccSystemID, AccountMappingID)
);
