CREATE TABLE DayValidation (
  EntityID BIGINT NOT NULL,
  BusinessDay DATETIME NOT NULL,
  ChecksumDebitTotal DECIMAL(19,4) NOT NULL DEFAULT 0,
  ChecksumTranCount INT NOT NULL DEFAULT 0,
  PRIMARY KEY (EntityID, BusinessDay)
);
