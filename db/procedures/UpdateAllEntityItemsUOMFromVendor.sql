CREATE PROCEDURE UpdateAllEntityItemsUOMFromVendor()
UPDATE EntityItem ei JOIN VendorEntityItem vei ON vei.VendorEntityItemID = (SELECT MIN(v.VendorEntityItemID) FROM VendorEntityItem v WHERE v.EntityID = ei.EntityID AND v.ItemID = ei.ItemID AND v.PurchaseUnit IS NOT NULL)
SET ei.PurchaseUnit = vei.PurchaseUnit;
