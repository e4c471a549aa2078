CREATE PROCEDURE qryRENVATECAccountsLink_GetFromTransactionDirectDebitTotal(IN id BIGINT)
SELECT a.*, t.TransactionDirectDebitTotalID, t.DirectDebitDate FROM TransactionDirectDebitTotal t JOIN AccountsLink a ON a.AccountsLinkID = t.AccountsLinkID WHERE t.TransactionDirectDebitTotalID = id;
