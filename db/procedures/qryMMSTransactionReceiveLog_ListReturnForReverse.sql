CREATE PROCEDURE qryMMSTransactionReceiveLog_ListReturnForReverse(IN transactionSupplyOrderDetailId BIGINT)
SELECT l.PurchaseAmt, l.ApplyDate FROM TransactionReceiveLog l
WHERE l.TransactionSupplyOrderDetailID = transactionSupplyOrderDetailId AND l.PurchaseAmt < 0 ORDER BY l.ApplyDate DESC, l.TransactionReceiveLogID DESC;
