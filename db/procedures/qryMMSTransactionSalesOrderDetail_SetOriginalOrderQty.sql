CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_SetOriginalOrderQty(IN id BIGINT, IN qty DOUBLE)
UPDATE TransactionSalesOrderDetail d SET d.OriginalOrderQty = qty WHERE d.TransactionSalesOrderDetailID = id;
