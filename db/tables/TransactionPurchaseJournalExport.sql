CREATE TABLE TransactionPurchaseJournalExport (
  TransactionPurchaseJournalExportID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  StartTransactionPurchaseJournalID BIGINT NOT NULL,
  EndTransactionPurchaseJournalID BIGINT NOT NULL,
  AccountingSystemName VARCHAR(50) NOT NULL,
  ExportDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);
