CREATE PROCEDURE qryRENVATECTransactionDirectDebitDetail_Insert_FromDetails(IN transactionDirectDebitTotalID BIGINT, IN feeID BIGINT)
-- one debit per entity: the fee's details of the batch summed, to the entity's direct-debit account
INSERT INTO TransactionDirectDebitDetail (TransactionDirectDebitTotalID, EntityID, FeeID, TransactionCode, BSBNumber, BankAccountNumber, BankAccountTitle, Amount)
SELECT transactionDirectDebitTotalID, f.EntityID, feeID, MIN(a.TransactionCode), MIN(a.BSBNumber), MIN(a.BankAccountNumber), MIN(a.BankAccountTitle), SUM(f.FeeTotal)
FROM TransactionFeeDetail f
  LEFT JOIN EntityAccountsLink e ON e.EntityAccountsLinkID = (SELECT MIN(l.EntityAccountsLinkID) FROM EntityAccountsLink l WHERE l.EntityID = f.EntityID AND l.LinkType = 'DD')
  LEFT JOIN AccountsLink a ON a.AccountsLinkID = e.AccountsLinkID
WHERE f.TransactionDirectDebitTotalID = transactionDirectDebitTotalID AND f.FeeID = feeID
GROUP BY f.EntityID;
