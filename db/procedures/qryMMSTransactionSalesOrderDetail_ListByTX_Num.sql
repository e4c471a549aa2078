CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_ListByTX_Num(IN tX_num BIGINT)
SELECT d.* FROM TransactionSalesOrderDetail d WHERE d.TransactionSalesOrderID = tX_num ORDER BY d.TransactionSalesOrderDetailID;
