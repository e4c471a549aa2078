CREATE TABLE IF NOT EXISTS EntityAccSystemPettyCashMapping (
  ExportEntityID BIGINT NOT NULL,
  AccSystemID BIGINT NOT NULL,
  PettyCashTypeID BIGINT NOT NULL,
  PettyCashSubTypeID BIGINT NOT NULL,
  AccountName VARCHAR(200),
  AccountNumber VARCHAR(50),
  AccountNameAdditional VARCHAR(200),
  AccountNumberAdditional VARCHAR(50),
  PRIMARY KEY (ExportEntityID, AccSystemID, PettyCashTypeID, PettyCashSubTypeID)
);
