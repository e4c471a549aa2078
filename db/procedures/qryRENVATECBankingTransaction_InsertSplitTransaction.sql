DELIMITER //
CREATE PROCEDURE qryRENVATECBankingTransaction_InsertSplitTransaction(IN bankingTransactionID BIGINT, IN excess DECIMAL(19,4))
BEGIN
  -- the excess leaves the transaction and waits, unbanked, as a transaction of its own
  INSERT INTO BankingTransaction (BankingID, TransactionDate, PeriodNo, FiscalYear, ReceiptNo, ClerkName, ManagerName, ExpectedDeposit, TransactionControlInfoID, TransactionCashDepositID, EntityID,
    `Type`, TransactionPettyCashID, BankingFloatCountID, BusinessDay, SplitFromBankingTransactionID)
  SELECT NULL, t.TransactionDate, t.PeriodNo, t.FiscalYear, t.ReceiptNo, t.ClerkName, t.ManagerName, excess, t.TransactionControlInfoID, t.TransactionCashDepositID, t.EntityID,
    t.`Type`, t.TransactionPettyCashID, t.BankingFloatCountID, t.BusinessDay, t.BankingTransactionID
  FROM BankingTransaction t WHERE t.BankingTransactionID = bankingTransactionID;
  UPDATE BankingTransaction t SET t.ExpectedDeposit = t.ExpectedDeposit - excess WHERE t.BankingTransactionID = bankingTransactionID;
END//
DELIMITER ;
