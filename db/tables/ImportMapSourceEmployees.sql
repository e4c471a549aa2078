CREATE TABLE IF NOT EXISTS ImportMapSourceEmployees (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  SourceEmployeeCode VARCHAR(50) NOT NULL,
  UserID BIGINT NOT NULL,
  PRIMARY KEY (ImportMapSourceID, ImportEntityID, SourceEmployeeCode)
);
