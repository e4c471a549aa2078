CREATE TABLE IF NOT EXISTS AuditDataImport (
  AuditDataImportID BIGINT AUTO_INCREMENT PRIMARY KEY,
  AuditID BIGINT NOT NULL,
  RecordNumber INT,
  DataImportTypeID INT,
  DataImportEventTypeID INT,
  DataImportOperationID INT,
  AuditDetails TEXT,
  ImportType INT
);
