CREATE TABLE IF NOT EXISTS PolledDataTransactionMessageProcessing (
  UniqueMessageId VARCHAR(200) PRIMARY KEY,
  StartedDate DATETIME NOT NULL
);
