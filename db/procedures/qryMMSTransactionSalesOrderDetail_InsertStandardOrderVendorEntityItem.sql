CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_InsertStandardOrderVendorEntityItem(IN tX_Num BIGINT, IN entityID BIGINT, IN vendorID BIGINT, IN standardOrderID BIGINT, IN orderClassID INT, IN useItemDescription BOOLEAN)
-- As the item-level template, but only the lines linked to the store's vendor item itself.
INSERT INTO TransactionSalesOrderDetail (TransactionSalesOrderID, EntityID, VendorID, VendorEntityItemID, ItemID, sDescription, fOrdered_qty, mUnitPrice_amt, sSellUnit_cd, sIVUnit_cd, OriginalOrderQty, SortOrder)
SELECT tX_Num, entityID, vendorID, vei.VendorEntityItemID, vei.ItemID, IF(useItemDescription, COALESCE(i.Description, vei.VendorDescription), COALESCE(vei.VendorDescription, i.Description)),
  d.StandardOrderQty, vei.PurchasePrice, vei.PurchaseUnit, i.InventoryUnit, d.StandardOrderQty, d.SortOrder
FROM VendorEntityStandardOrder s JOIN VendorEntityStandardOrderDetail d ON d.VendorEntityStandardOrderID = s.VendorEntityStandardOrderID
JOIN VendorEntityItem vei ON vei.VendorEntityItemID = d.VendorEntityItemID AND vei.VendorID = vendorID AND vei.EntityID = entityID LEFT JOIN Item i ON i.ItemID = vei.ItemID
WHERE s.VendorEntityStandardOrderID = standardOrderID AND s.EntityID = entityID AND s.VendorID = vendorID AND (orderClassID = 0 OR s.OrderClassID = orderClassID)
ORDER BY d.SortOrder, d.VendorEntityStandardOrderDetailID;
