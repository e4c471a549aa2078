CREATE PROCEDURE qryRENVATECTransactionDirectDebitTotal_GetOpenBatches()
SELECT t.TransactionDirectDebitTotalID, t.AccountsLinkID, t.Title, t.DirectDebitDate FROM TransactionDirectDebitTotal t WHERE t.Processed = 0
ORDER BY t.AccountsLinkID, t.DirectDebitDate DESC, t.TransactionDirectDebitTotalID DESC;
