CREATE PROCEDURE qryRENVATECTransactionCashCount_IsUsed(IN transactionCashCountId BIGINT)
SELECT IFNULL((SELECT c.Used FROM TransactionCashCount c WHERE c.TransactionCashCountID = transactionCashCountId), FALSE);
