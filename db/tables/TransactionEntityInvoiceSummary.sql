CREATE TABLE IF NOT EXISTS TransactionEntityInvoiceSummary (
  EntityID BIGINT NOT NULL,
  StartDate DATETIME NOT NULL,
  EndDate DATETIME NOT NULL,
  InvoiceReconciliationID BIGINT NOT NULL,
  PayAmount DECIMAL(19,4),
  PRIMARY KEY (EntityID, StartDate, EndDate, InvoiceReconciliationID)
);
