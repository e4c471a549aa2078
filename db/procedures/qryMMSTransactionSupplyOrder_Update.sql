CREATE PROCEDURE qryMMSTransactionSupplyOrder_Update(IN iTransaction_num INT, IN iRequired_dt DATETIME, IN iEntry_dt DATETIME, IN transactionSalesOrderID BIGINT)
UPDATE TransactionSupplyOrder o SET o.iRequired_dt = iRequired_dt, o.iEntry_dt = iEntry_dt, o.TransactionSalesOrderID = transactionSalesOrderID WHERE o.iTransaction_num = iTransaction_num;
