CREATE PROCEDURE qryMMSTransactionReceiveLog_ListReceivedForReturn(IN transactionSupplyOrderDetailId BIGINT, IN entityId BIGINT)
SELECT l.PurchaseAmt, l.ApplyDate FROM TransactionReceiveLog l
WHERE l.TransactionSupplyOrderDetailID = transactionSupplyOrderDetailId AND l.EntityID = entityId AND l.PurchaseAmt > 0 ORDER BY l.ApplyDate, l.TransactionReceiveLogID;
