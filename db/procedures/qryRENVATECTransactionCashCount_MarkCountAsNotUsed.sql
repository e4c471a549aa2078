CREATE PROCEDURE qryRENVATECTransactionCashCount_MarkCountAsNotUsed(IN transactionCashCountID BIGINT)
UPDATE TransactionCashCount c SET c.Used = FALSE WHERE c.TransactionCashCountID = transactionCashCountID;
