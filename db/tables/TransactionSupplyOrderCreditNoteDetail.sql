CREATE TABLE IF NOT EXISTS TransactionSupplyOrderCreditNoteDetail (
  TransactionSupplyOrderCreditNoteDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSupplyOrderCreditNoteID BIGINT NOT NULL,
  TransactionSupplyOrderDetailID BIGINT NOT NULL,
  iTransaction_num INT,
  creditQty DECIMAL(18,4) NOT NULL DEFAULT 0,
  invoiceQty DECIMAL(18,4) NOT NULL DEFAULT 0
);
