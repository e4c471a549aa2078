CREATE PROCEDURE qryMMSTransactionSalesOrder_ListByEntityIDStatusForDDL(IN entityID BIGINT, IN status VARCHAR(20))
SELECT so.TransactionSalesOrderID, so.iTransaction_num, so.sStatus, so.iEntry_dt, so.iRequired_dt, so.VendorID, so.VendorName, so.CustomSortByField, so.CustomerSortDirection
FROM TransactionSalesOrder so WHERE so.EntityID = entityID AND so.sStatus = status ORDER BY so.iEntry_dt DESC, so.TransactionSalesOrderID DESC;
