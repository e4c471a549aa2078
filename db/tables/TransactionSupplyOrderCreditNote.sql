CREATE TABLE IF NOT EXISTS TransactionSupplyOrderCreditNote (
  TransactionSupplyOrderCreditNoteID BIGINT AUTO_INCREMENT PRIMARY KEY,
  iTransaction_num BIGINT NOT NULL,
  Reason VARCHAR(500),
  Reference VARCHAR(100),
  CreatedDate DATETIME NOT NULL,
  ConsolidatedInvoiceNumber VARCHAR(50),
  CreditAmount DECIMAL(19,4),
  CreditTaxAmount DECIMAL(19,4),
  PaymentApproval INT NOT NULL DEFAULT 0
);
