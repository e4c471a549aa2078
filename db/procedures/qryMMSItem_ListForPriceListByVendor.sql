CREATE PROCEDURE qryMMSItem_ListForPriceListByVendor(IN vendorID BIGINT)
-- The vendor's price of each item it supplies.
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, v.VendorID, v.VendorCode, v.PurchaseUnit, v.VendorPrice
FROM VendorItem v JOIN Item i ON i.ItemID = v.ItemID
WHERE v.VendorID = vendorID
ORDER BY i.ItemCode;
