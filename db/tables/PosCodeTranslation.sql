CREATE TABLE IF NOT EXISTS PosCodeTranslation (
  PosCodeTranslationID BIGINT AUTO_INCREMENT PRIMARY KEY,
  PollPOSID BIGINT NOT NULL,
  POSCodeID BIGINT NOT NULL,
  TranslationType VARCHAR(20) NOT NULL,
  PosRecordType VARCHAR(50),
  SystemCode VARCHAR(50),
  ServiceTypeId INT,
  Description VARCHAR(200),
  KEY (PollPOSID, POSCodeID)
);
