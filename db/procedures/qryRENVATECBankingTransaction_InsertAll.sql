CREATE PROCEDURE qryRENVATECBankingTransaction_InsertAll(IN bankingID BIGINT, IN transactionDate DATETIME, IN periodNo INT, IN fiscalYear INT, IN receiptNo VARCHAR(50), IN clerkName VARCHAR(100),
  IN managerName VARCHAR(100), IN confirmedByName VARCHAR(100), IN confirmedByUserID BIGINT, IN expectedDeposit DECIMAL(19,4), IN amountConfirmed DECIMAL(19,4), IN actualDeposit DECIMAL(19,4),
  IN comment TEXT, IN emailSent BOOLEAN, IN transactionControlInfoID BIGINT, IN transactionCashDepositID BIGINT, IN entityID BIGINT, IN `type` VARCHAR(50), IN collected BOOLEAN,
  IN amountCollected DECIMAL(19,4), IN variance DECIMAL(19,4), IN hoConfirmedByUserID BIGINT, IN transactionPettyCashID BIGINT, IN bankingFloatCountID BIGINT, IN businessDay DATETIME,
  IN bankingTransactionID BIGINT)
-- a bankingTransactionID above 0 (an offline record's) is the ID the row is given
INSERT INTO BankingTransaction (BankingTransactionID, BankingID, TransactionDate, PeriodNo, FiscalYear, ReceiptNo, ClerkName, ManagerName, ConfirmedByName, ConfirmedByUserID, ExpectedDeposit,
  AmountConfirmed, ActualDeposit, Comment, EmailSent, TransactionControlInfoID, TransactionCashDepositID, EntityID, `Type`, Collected, AmountCollected, Variance, HOConfirmedByUserID,
  TransactionPettyCashID, BankingFloatCountID, BusinessDay)
VALUES (NULLIF(bankingTransactionID, 0), bankingID, transactionDate, periodNo, fiscalYear, receiptNo, clerkName, managerName, confirmedByName, confirmedByUserID, expectedDeposit,
  amountConfirmed, actualDeposit, comment, emailSent, transactionControlInfoID, transactionCashDepositID, entityID, `type`, collected, amountCollected, variance, hoConfirmedByUserID,
  transactionPettyCashID, bankingFloatCountID, businessDay);
