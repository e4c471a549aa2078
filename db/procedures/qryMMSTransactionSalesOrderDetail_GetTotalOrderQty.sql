CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_GetTotalOrderQty(IN id BIGINT)
SELECT COALESCE(SUM(d.fOrdered_qty), 0) AS TotalOrderQty FROM TransactionSalesOrderDetail d WHERE d.TransactionSalesOrderID = id;
