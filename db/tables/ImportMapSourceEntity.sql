CREATE TABLE IF NOT EXISTS ImportMapSourceEntity (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  SourceStoreNumber VARCHAR(50) NOT NULL,
  EntityID BIGINT NOT NULL,
  PRIMARY KEY (ImportMapSourceID, ImportEntityID, SourceStoreNumber)
);
