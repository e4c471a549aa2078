CREATE PROCEDURE qryRENVATECTransactionDirectDebitTotal_ListAll()
SELECT t.TransactionDirectDebitTotalID, t.AccountsLinkID, t.Title, t.DirectDebitDate, t.Processed FROM TransactionDirectDebitTotal t ORDER BY t.DirectDebitDate DESC, t.TransactionDirectDebitTotalID DESC;
