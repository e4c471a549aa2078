CREATE PROCEDURE qryMMSTransactionSalesOrder_GetByTransAction_Num(IN tX_num BIGINT)
SELECT so.* FROM TransactionSalesOrder so WHERE so.TransactionSalesOrderID = tX_num;
