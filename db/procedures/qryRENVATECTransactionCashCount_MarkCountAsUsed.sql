CREATE PROCEDURE qryRENVATECTransactionCashCount_MarkCountAsUsed(IN transactionCashCountID BIGINT)
UPDATE TransactionCashCount c SET c.Used = TRUE WHERE c.TransactionCashCountID = transactionCashCountID;
