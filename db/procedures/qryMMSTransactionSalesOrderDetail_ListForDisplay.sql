CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_ListForDisplay(IN tX_num BIGINT, IN orderCategoryID INT, IN sortByDescription BOOLEAN, IN isPackageOrderSupportEnabled BOOLEAN, IN vendorOrderByPreference SMALLINT)
-- The order's lines of the order category (0: any; the store's, else the item's), shown in purchase packs with package ordering on, else in inventory units; in the vendor's
-- preferred order (1: vendor code, 2: line sort order), then by description when asked, then line sort order
SELECT d.*, i.ItemCode, vei.VendorCode, IF(isPackageOrderSupportEnabled, d.sSellUnit_cd, d.sIVUnit_cd) AS DisplayUnit,
  IF(isPackageOrderSupportEnabled, d.fOrdered_qty, d.fOrdered_qty * d.fConversionRate) AS DisplayQty
FROM TransactionSalesOrderDetail d
JOIN TransactionSalesOrder o ON o.TransactionSalesOrderID = d.TransactionSalesOrderID
LEFT JOIN Item i ON i.ItemID = d.ItemID
LEFT JOIN EntityItem ei ON ei.EntityID = o.EntityID AND ei.ItemID = d.ItemID
LEFT JOIN VendorEntityItem vei ON vei.VendorEntityItemID = d.VendorEntityItemID
WHERE d.TransactionSalesOrderID = tX_num AND (orderCategoryID = 0 OR COALESCE(ei.OrderCategoryID, i.OrderCategoryID) = orderCategoryID)
ORDER BY IF(vendorOrderByPreference = 1, vei.VendorCode, NULL), IF(vendorOrderByPreference = 2, d.SortOrder, NULL), IF(sortByDescription, d.sDescription, NULL), d.SortOrder,
  d.TransactionSalesOrderDetailID;
