CREATE PROCEDURE qryMMSTransactionSupplyOrder_ListBySalesOrderID(IN transactionSalesOrderId BIGINT)
SELECT o.* FROM TransactionSupplyOrder o WHERE o.TransactionSalesOrderID = transactionSalesOrderId ORDER BY o.iTransaction_num;
