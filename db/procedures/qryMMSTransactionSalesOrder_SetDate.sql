CREATE PROCEDURE qryMMSTransactionSalesOrder_SetDate(IN id BIGINT, IN orderDate DATETIME)
UPDATE TransactionSalesOrder so SET so.iEntry_dt = orderDate WHERE so.TransactionSalesOrderID = id;
