CREATE PROCEDURE qryRENVATECTransactionFeeTotal_ReprocessDirectDebit(IN transactionFeeTotalID BIGINT, IN directDebitTotalID BIGINT)
-- the fee total goes into the named direct-debit batch
UPDATE TransactionFeeTotal t SET t.TransactionDirectDebitTotalID = directDebitTotalID WHERE t.TransactionFeeTotalID = transactionFeeTotalID;
