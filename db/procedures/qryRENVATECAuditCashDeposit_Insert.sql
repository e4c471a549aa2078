CREATE PROCEDURE qryRENVATECAuditCashDeposit_Insert(IN auditID BIGINT, IN auditDetails VARCHAR(500), IN auditField VARCHAR(200), IN oldValue VARCHAR(200), IN newValue VARCHAR(200), IN transactionCashDepositID BIGINT,
  IN auditCashDepositID BIGINT)
INSERT INTO AuditCashDeposit (AuditID, AuditDetails, AuditField, OldValue, NewValue, TransactionCashDepositID) VALUES (auditID, auditDetails, auditField, oldValue, newValue, transactionCashDepositID);
