CREATE PROCEDURE qryRENVATECBankingTransaction_UpdatePettyCashDeposit(IN transactionPettyCashID BIGINT)
UPDATE BankingTransaction t JOIN TransactionPettyCash p ON p.TransactionpettyCashId = t.TransactionPettyCashID
SET t.EntityID = p.EntityId, t.TransactionDate = p.Transactiondate, t.BusinessDay = IFNULL(p.BusinessDay, DATE(p.Transactiondate)), t.ReceiptNo = p.InvoiceNumber, t.ClerkName = p.ClerkIDName,
  t.ExpectedDeposit = p.TotalAmount
WHERE t.TransactionPettyCashID = transactionPettyCashID;
