CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_InsertStandardOrder(IN tX_Num BIGINT, IN entityID BIGINT, IN vendorID BIGINT, IN standardOrderID BIGINT, IN orderClassID INT, IN useItemDescription BOOLEAN)
-- The standard order's lines (of the order class, any class when 0) at the store's vendor items' prices and units, in the standard order's sort order.
INSERT INTO TransactionSalesOrderDetail (TransactionSalesOrderID, EntityID, VendorID, VendorEntityItemID, ItemID, sDescription, fOrdered_qty, mUnitPrice_amt, sSellUnit_cd, sIVUnit_cd, OriginalOrderQty, SortOrder)
SELECT tX_Num, entityID, vendorID, vei.VendorEntityItemID, d.ItemID, IF(useItemDescription, COALESCE(i.Description, vei.VendorDescription), COALESCE(vei.VendorDescription, i.Description)),
  d.StandardOrderQty, vei.PurchasePrice, vei.PurchaseUnit, i.InventoryUnit, d.StandardOrderQty, d.SortOrder
FROM VendorEntityStandardOrder s JOIN VendorEntityStandardOrderDetail d ON d.VendorEntityStandardOrderID = s.VendorEntityStandardOrderID
JOIN VendorEntityItem vei ON vei.VendorID = vendorID AND vei.EntityID = entityID AND vei.ItemID = d.ItemID LEFT JOIN Item i ON i.ItemID = d.ItemID
WHERE s.VendorEntityStandardOrderID = standardOrderID AND s.EntityID = entityID AND s.VendorID = vendorID AND (orderClassID = 0 OR s.OrderClassID = orderClassID)
ORDER BY d.SortOrder, d.VendorEntityStandardOrderDetailID;
