CREATE TABLE IF NOT EXISTS ImportMapSourceItemGroup (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  SourceItemGroupID VARCHAR(50) NOT NULL,
  ItemGroupID BIGINT NOT NULL,
  PRIMARY KEY (ImportMapSourceID, ImportEntityID, SourceItemGroupID)
);
