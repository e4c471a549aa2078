CREATE TABLE IF NOT EXISTS AuditCashDeposit (
  AuditCashDepositID BIGINT AUTO_INCREMENT PRIMARY KEY,
  AuditID BIGINT NOT NULL,
  AuditDetails VARCHAR(500),
  AuditField VARCHAR(200),
  OldValue VARCHAR(200),
  NewValue VARCHAR(200),
  TransactionCashDepositID BIGINT
);
