CREATE PROCEDURE qryRENVATECTransactionDirectDebitTotal_GetAccountsLink(IN transactionDirectDebitTotalID BIGINT)
SELECT a.* FROM TransactionDirectDebitTotal t JOIN AccountsLink a ON a.AccountsLinkID = t.AccountsLinkID WHERE t.TransactionDirectDebitTotalID = transactionDirectDebitTotalID;
