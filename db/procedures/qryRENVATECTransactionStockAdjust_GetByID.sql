CREATE PROCEDURE qryRENVATECTransactionStockAdjust_GetByID(IN transactionStockAdjustId BIGINT)
SELECT * FROM TransactionStockAdjust a WHERE a.TransactionStockAdjustID = transactionStockAdjustId;
