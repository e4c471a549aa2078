CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_GetByID(IN id BIGINT)
SELECT COALESCE(d.iEntry_dt, o.iEntry_dt) AS iEntry_dt, COALESCE(d.iApply_dt, o.iApply_dt) AS iApply_dt, COALESCE(d.SupplyOrderDate, o.iRequired_dt) AS SupplyOrderDate, d.*
FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o ON o.iTransaction_num = d.iTransaction_num
WHERE d.TransactionSupplyOrderDetailID = id;
