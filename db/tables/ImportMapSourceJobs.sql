CREATE TABLE IF NOT EXISTS ImportMapSourceJobs (
  ImportMapSourceID BIGINT NOT NULL,
  ImportEntityID BIGINT NOT NULL,
  SourceJobCode VARCHAR(50) NOT NULL,
  JobID BIGINT NOT NULL,
  PRIMARY KEY (ImportMapSourceID, ImportEntityID, SourceJobCode)
);
