CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_ListForSimpleReceive(IN tX_Num BIGINT)
SELECT d.* FROM TransactionSupplyOrderDetail d WHERE d.iTransaction_num = tX_Num ORDER BY d.TransactionSupplyOrderDetailID;
