CREATE TABLE IF NOT EXISTS TransactionPurchaseJournal (
  TransactionPurchaseJournalID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  ItemID BIGINT NOT NULL,
  FiscalYear VARCHAR(10) NOT NULL,
  PeriodNo INT NOT NULL,
  StartDate DATETIME,
  EndDate DATETIME,
  TransferInQty DOUBLE NOT NULL DEFAULT 0,
  TransferInAmount DECIMAL(19,4) NOT NULL DEFAULT 0,
  TransferOutQty DOUBLE NOT NULL DEFAULT 0,
  TransferOutAmount DECIMAL(19,4) NOT NULL DEFAULT 0,
  UNIQUE KEY (EntityID, ItemID, FiscalYear, PeriodNo)
);
