CREATE PROCEDURE qryRENVATECTransactionDirectDebitDetail_ListForFileOutput(IN transactionDirectDebitTotalID BIGINT)
-- the approved, unvoided debits of the batch that go into its file
SELECT d.* FROM TransactionDirectDebitDetail d
WHERE d.TransactionDirectDebitTotalID = transactionDirectDebitTotalID AND d.Approved <> 0 AND d.Void = 0
ORDER BY d.TransactionDirectDebitDetailID;
