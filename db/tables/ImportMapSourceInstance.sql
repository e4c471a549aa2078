CREATE TABLE IF NOT EXISTS ImportMapSourceInstance (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL
);
