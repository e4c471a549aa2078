CREATE PROCEDURE qryMMSTransactionSalesOrder_UpdateStatus(IN id BIGINT, IN status VARCHAR(20), IN orderReference VARCHAR(50))
UPDATE TransactionSalesOrder so SET so.sStatus = status, so.sYourReference = COALESCE(NULLIF(orderReference, ''), so.sYourReference)
WHERE so.TransactionSalesOrderID = id;
