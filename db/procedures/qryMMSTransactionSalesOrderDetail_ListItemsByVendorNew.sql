CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_ListItemsByVendorNew(IN tX_num BIGINT, IN entityID BIGINT, IN vendorID BIGINT)
-- The totals of the order's lines for the store from the vendor: line count, quantity and value
SELECT vendorID AS VendorID, COUNT(d.TransactionSalesOrderDetailID) AS LineCount, IFNULL(SUM(d.fOrdered_qty), 0) AS TotalQty, IFNULL(SUM(d.fOrdered_qty * d.mUnitPrice_amt), 0) AS TotalAmount
FROM TransactionSalesOrderDetail d WHERE d.TransactionSalesOrderID = tX_num AND d.EntityID = entityID AND d.VendorID = vendorID;
