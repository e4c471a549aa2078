CREATE PROCEDURE TransactionSalesOrderDetail_InsertFromSuggestion(IN tX_Num BIGINT, IN entityID BIGINT, IN vendorID BIGINT, IN orderClassID INT, IN useItemDescription BOOLEAN)
-- Lines of the order for the items in the caller's temporary table OrderSuggestion (ItemID, SuggestedQty in inventory units, UsageQty, OnHandQty, OnOrderQty), each through
-- the store's vendor item of the vendor (0: the item's first vendor item at the store), of the order class (0: any), once per item; shared by the order-template procedures
INSERT INTO TransactionSalesOrderDetail (TransactionSalesOrderID, EntityID, VendorID, VendorEntityItemID, ItemID, sDescription, fOrdered_qty, mUnitPrice_amt, sSellUnit_cd, sIVUnit_cd,
  iTaxableFlag, OriginalOrderQty, SortOrder, UsageQty, SafetyStock, OnHandQty, OnOrderQty, SuggestedQty)
SELECT tX_Num, entityID, vei.VendorID, vei.VendorEntityItemID, s.ItemID, IF(useItemDescription, COALESCE(i.Description, vei.VendorDescription), COALESCE(vei.VendorDescription, i.Description)),
  s.SuggestedQty, vei.PurchasePrice, vei.PurchaseUnit, i.InventoryUnit, IFNULL(ei.TaxableFlag, 0) <> 0, s.SuggestedQty, IFNULL(ei.StockTakeSortOrder, 0), s.UsageQty,
  IFNULL(ei.SafetyStockNumber, 0), s.OnHandQty, s.OnOrderQty, s.SuggestedQty
FROM OrderSuggestion s
JOIN VendorEntityItem vei ON vei.VendorEntityItemID = (SELECT MIN(x.VendorEntityItemID) FROM VendorEntityItem x WHERE x.EntityID = entityID AND x.ItemID = s.ItemID AND (vendorID = 0 OR x.VendorID = vendorID))
JOIN Item i ON i.ItemID = s.ItemID
LEFT JOIN EntityItem ei ON ei.EntityID = entityID AND ei.ItemID = s.ItemID
WHERE (orderClassID = 0 OR i.OrderClassID = orderClassID) AND NOT EXISTS (SELECT 1 FROM TransactionSalesOrderDetail d WHERE d.TransactionSalesOrderID = tX_Num AND d.ItemID = s.ItemID)
ORDER BY i.Description, s.ItemID;
