CREATE PROCEDURE qryRENVATECBankingTransaction_InsertPettyCashDeposit(IN transactionPettyCashID BIGINT)
-- the petty-cash deposit's cash becomes a banking transaction of its day, waiting for the day's banking
INSERT INTO BankingTransaction (EntityID, TransactionDate, BusinessDay, PeriodNo, FiscalYear, ReceiptNo, ClerkName, ExpectedDeposit, TransactionCashDepositID, `Type`, TransactionPettyCashID)
SELECT p.EntityId, p.Transactiondate, IFNULL(p.BusinessDay, DATE(p.Transactiondate)), p.PeriodNo, p.FiscalYear, p.InvoiceNumber, p.ClerkIDName, p.TotalAmount, p.TransactioncashDepositId, 'PettyCash', p.TransactionpettyCashId
FROM TransactionPettyCash p WHERE p.TransactionpettyCashId = transactionPettyCashID;
