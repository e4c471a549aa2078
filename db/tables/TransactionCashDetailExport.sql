CREATE TABLE TransactionCashDetailExport (
  TransactionCashDetailExportID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  TransactionCashDetailID BIGINT NOT NULL,
  AccountingSystemName VARCHAR(100) NOT NULL,
  ExportDate DATETIME,
  KEY (EntityID, AccountingSystemName)
);
