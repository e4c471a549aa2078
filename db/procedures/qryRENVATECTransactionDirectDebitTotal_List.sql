CREATE PROCEDURE qryRENVATECTransactionDirectDebitTotal_List()
SELECT t.*, a.BankAccountTitle, a.DirectDebitSystem FROM TransactionDirectDebitTotal t JOIN AccountsLink a ON a.AccountsLinkID = t.AccountsLinkID
ORDER BY t.DirectDebitDate DESC, t.TransactionDirectDebitTotalID DESC;
