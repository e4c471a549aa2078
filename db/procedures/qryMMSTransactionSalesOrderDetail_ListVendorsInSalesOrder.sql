CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_ListVendorsInSalesOrder(IN tX_num BIGINT)
SELECT DISTINCT d.VendorID FROM TransactionSalesOrderDetail d WHERE d.TransactionSalesOrderID = tX_num ORDER BY d.VendorID;
