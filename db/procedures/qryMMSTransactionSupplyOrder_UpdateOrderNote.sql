CREATE PROCEDURE qryMMSTransactionSupplyOrder_UpdateOrderNote(IN transactionSupplyOrderId BIGINT, IN orderNote VARCHAR(1000))
UPDATE TransactionSupplyOrder o SET o.OrderNote = orderNote WHERE o.iTransaction_num = transactionSupplyOrderId;
