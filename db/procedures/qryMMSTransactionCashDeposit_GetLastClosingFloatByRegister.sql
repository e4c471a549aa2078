CREATE PROCEDURE qryMMSTransactionCashDeposit_GetLastClosingFloatByRegister(IN entityId BIGINT, IN registerNumber INT)
SELECT d.CashFloat2 FROM TransactionCashDeposit d WHERE d.EntityID = entityId AND d.RegisterNumber = registerNumber ORDER BY d.EndDate DESC, d.TransactionCashDepositID DESC LIMIT 1;
