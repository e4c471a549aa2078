CREATE PROCEDURE qryRENVATECTransactionDirectDebitTotal_ListToInsert()
SELECT a.AccountsLinkID, a.BankAccountTitle, a.DirectDebitSystem FROM AccountsLink a
WHERE a.LinkType = 'DD' AND NOT EXISTS (SELECT 1 FROM TransactionDirectDebitTotal t WHERE t.AccountsLinkID = a.AccountsLinkID AND t.Processed = 0)
ORDER BY a.BankAccountTitle;
