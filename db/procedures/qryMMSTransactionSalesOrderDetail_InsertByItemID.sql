CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_InsertByItemID(IN tX_Num BIGINT, IN entityID BIGINT, IN itemID BIGINT, IN vendorID BIGINT, IN purchaseQty DOUBLE, IN purchasePrice DOUBLE, IN purchaseUnit VARCHAR(20),
  IN taxableFlag INT, IN onHandQty DOUBLE, IN onOrderQty DOUBLE, IN suggestedQty DOUBLE)
-- A line for the item from the vendor, linked to the store's vendor item when there is one.
INSERT INTO TransactionSalesOrderDetail (TransactionSalesOrderID, EntityID, VendorID, VendorEntityItemID, ItemID, sDescription, fOrdered_qty, mUnitPrice_amt, sSellUnit_cd, sIVUnit_cd, iTaxableFlag, OnHandQty, OnOrderQty, SuggestedQty)
SELECT tX_Num, entityID, vendorID, (SELECT MIN(vei.VendorEntityItemID) FROM VendorEntityItem vei WHERE vei.VendorID = vendorID AND vei.EntityID = entityID AND vei.ItemID = itemID),
  itemID, i.Description, purchaseQty, purchasePrice, purchaseUnit, i.InventoryUnit, taxableFlag <> 0, onHandQty, onOrderQty, suggestedQty
FROM (SELECT itemID AS ItemID) k LEFT JOIN Item i ON i.ItemID = k.ItemID;
