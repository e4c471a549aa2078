CREATE TABLE IF NOT EXISTS ImportMapSourceItemSubGroup (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  SourceItemSubGroupID VARCHAR(50) NOT NULL,
  ItemSubGroupID BIGINT NOT NULL,
  PRIMARY KEY (ImportMapSourceID, ImportEntityID, SourceItemSubGroupID)
);
