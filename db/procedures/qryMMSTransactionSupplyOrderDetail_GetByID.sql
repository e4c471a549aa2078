CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_GetByID(IN id BIGINT)
SELECT d.*, o.iEntry_dt, o.iApply_dt, o.iRequired_dt AS SupplyOrderDate FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o ON o.iTransaction_num = d.iTransaction_num
WHERE d.TransactionSupplyOrderDetailID = id;
