CREATE TABLE IF NOT EXISTS ExportEntityAccSystemAccountClass (
  ExportEntityID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  AccSystemID BIGINT NOT NULL,
  AccountClassID INT NOT NULL,
  AccountCode VARCHAR(50),
  PRIMARY KEY (ExportEntityID, EntityID, AccSystemID, AccountClassID)
);
