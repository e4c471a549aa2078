CREATE TABLE IF NOT EXISTS PolledDataTranslation (
  PolledDataTranslationID BIGINT AUTO_INCREMENT PRIMARY KEY,
  SalesItemID BIGINT,
  PosConfigID INT
);
