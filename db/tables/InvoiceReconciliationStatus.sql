CREATE TABLE IF NOT EXISTS InvoiceReconciliationStatus (
  InvoiceReconciliationStatusID BIGINT AUTO_INCREMENT PRIMARY KEY,
  iTransaction_num BIGINT NOT NULL,
  InvoiceReconciliationID BIGINT NOT NULL,
  Status INT NOT NULL DEFAULT 0,
  MatchDate DATETIME,
  PaymentApprovalDate DATETIME
);
