CREATE TABLE IF NOT EXISTS ImportMapSourceItem (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  SourceItemID VARCHAR(50) NOT NULL,
  ItemID BIGINT NOT NULL,
  PRIMARY KEY (ImportMapSourceID, ImportEntityID, SourceItemID)
);
