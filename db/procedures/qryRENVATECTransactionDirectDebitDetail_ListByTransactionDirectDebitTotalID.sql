CREATE PROCEDURE qryRENVATECTransactionDirectDebitDetail_ListByTransactionDirectDebitTotalID(IN id BIGINT)
SELECT d.* FROM TransactionDirectDebitDetail d WHERE d.TransactionDirectDebitTotalID = id ORDER BY d.TransactionDirectDebitDetailID;
