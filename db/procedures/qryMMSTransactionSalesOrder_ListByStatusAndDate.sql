CREATE PROCEDURE qryMMSTransactionSalesOrder_ListByStatusAndDate(IN status VARCHAR(20), IN dateLimit DATETIME)
-- The orders in the status entered before the date limit, oldest first.
SELECT so.* FROM TransactionSalesOrder so WHERE so.sStatus = status AND so.iEntry_dt < dateLimit ORDER BY so.iEntry_dt, so.TransactionSalesOrderID;
