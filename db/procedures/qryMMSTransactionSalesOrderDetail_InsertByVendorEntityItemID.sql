CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_InsertByVendorEntityItemID(IN tX_Num BIGINT, IN entityID BIGINT, IN vendorEntityItemID BIGINT, IN purchaseQty DOUBLE, IN purchasePrice DOUBLE, IN purchaseUnit VARCHAR(20),
  IN taxableFlag INT, IN useOriginalOrderQty BOOLEAN, IN useSortOrder BOOLEAN, IN isMxUSD329Enabled BOOLEAN, IN `usage` DOUBLE, IN safetyStock DOUBLE, IN onHandQty DOUBLE, IN onOrderQty DOUBLE, IN suggestedQty DOUBLE)
-- A line for the store's vendor item: its long (vendor) description when asked, else the item's; the original quantity kept and the line put last when asked.
INSERT INTO TransactionSalesOrderDetail (TransactionSalesOrderID, EntityID, VendorID, VendorEntityItemID, ItemID, sDescription, fOrdered_qty, mUnitPrice_amt, sSellUnit_cd, sIVUnit_cd, iTaxableFlag,
  OriginalOrderQty, SortOrder, UsageQty, SafetyStock, OnHandQty, OnOrderQty, SuggestedQty)
SELECT tX_Num, entityID, vei.VendorID, vei.VendorEntityItemID, vei.ItemID, IF(isMxUSD329Enabled AND vei.VendorDescription IS NOT NULL, vei.VendorDescription, COALESCE(i.Description, vei.VendorDescription)),
  purchaseQty, purchasePrice, purchaseUnit, i.InventoryUnit, taxableFlag <> 0, IF(useOriginalOrderQty, purchaseQty, NULL),
  IF(useSortOrder, COALESCE((SELECT MAX(x.SortOrder) FROM TransactionSalesOrderDetail x WHERE x.TransactionSalesOrderID = tX_Num), 0) + 1, 0), `usage`, safetyStock, onHandQty, onOrderQty, suggestedQty
FROM VendorEntityItem vei LEFT JOIN Item i ON i.ItemID = vei.ItemID WHERE vei.VendorEntityItemID = vendorEntityItemID AND vei.EntityID = entityID;
