CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_CheckItemExists(IN id BIGINT, IN vendorCode VARCHAR(50), IN itemID BIGINT)
-- How many lines of the sales order hold the item under the vendor's code.
SELECT CAST(COUNT(*) AS SIGNED INT) FROM TransactionSalesOrderDetail d JOIN VendorEntityItem vei ON vei.VendorEntityItemID = d.VendorEntityItemID
WHERE d.TransactionSalesOrderID = id AND d.ItemID = itemID AND vei.VendorCode = vendorCode;
