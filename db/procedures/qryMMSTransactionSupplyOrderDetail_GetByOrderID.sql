CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_GetByOrderID(IN orderID BIGINT)
SELECT d.*, o.iEntry_dt, o.iApply_dt, o.iRequired_dt AS SupplyOrderDate FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o ON o.iTransaction_num = d.iTransaction_num
WHERE d.iTransaction_num = orderID ORDER BY d.TransactionSupplyOrderDetailID;
