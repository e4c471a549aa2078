CREATE PROCEDURE qryRENVATECTransactionCashCount_Select(IN transactionCashCountID BIGINT)
SELECT c.* FROM TransactionCashCount c WHERE c.TransactionCashCountID = transactionCashCountID;
