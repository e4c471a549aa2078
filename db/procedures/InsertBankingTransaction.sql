CREATE PROCEDURE InsertBankingTransaction(IN bankingId BIGINT, IN transactionDate DATETIME, IN periodNo INT, IN fiscalYear INT, IN receiptNo VARCHAR(50), IN clerkName VARCHAR(100),
  IN expectedDeposit DOUBLE, IN amountConfirmed BOOLEAN, IN emailSent BOOLEAN, IN transactionControlInfoId BIGINT, IN transactionCashDepositId BIGINT, IN entityId BIGINT, IN businessDay DATETIME)
INSERT INTO BankingTransaction (BankingID, TransactionDate, PeriodNo, FiscalYear, ReceiptNo, ClerkName, ExpectedDeposit, AmountConfirmed, EmailSent, TransactionControlInfoID,
  TransactionCashDepositID, EntityID, BusinessDay)
VALUES (bankingId, transactionDate, periodNo, fiscalYear, receiptNo, clerkName, expectedDeposit, amountConfirmed, emailSent, NULLIF(transactionControlInfoId, 0),
  NULLIF(transactionCashDepositId, 0), entityId, businessDay);
