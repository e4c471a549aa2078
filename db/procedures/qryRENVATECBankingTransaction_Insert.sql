CREATE PROCEDURE qryRENVATECBankingTransaction_Insert(IN bankingID BIGINT, IN transactionDate DATETIME, IN periodNo INT, IN fiscalYear INT, IN receiptNo VARCHAR(50), IN clerkName VARCHAR(100),
  IN managerName VARCHAR(100), IN expectedDeposit DECIMAL(19,4), IN transactionControlInfoID BIGINT, IN transactionCashDepositID BIGINT, IN entityID BIGINT, IN `type` VARCHAR(50),
  IN transactionPettyCashID BIGINT, IN bankingFloatCountID BIGINT, IN businessDay DATETIME)
INSERT INTO BankingTransaction (BankingID, TransactionDate, PeriodNo, FiscalYear, ReceiptNo, ClerkName, ManagerName, ExpectedDeposit, TransactionControlInfoID, TransactionCashDepositID, EntityID,
  `Type`, TransactionPettyCashID, BankingFloatCountID, BusinessDay)
VALUES (bankingID, transactionDate, periodNo, fiscalYear, receiptNo, clerkName, managerName, expectedDeposit, transactionControlInfoID, transactionCashDepositID, entityID,
  `type`, transactionPettyCashID, bankingFloatCountID, businessDay);
