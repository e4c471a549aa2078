CREATE PROCEDURE qryMMSItem_ListForPriceList()
-- Each item's price from each of its vendors.
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, v.VendorID, d.VendorName, v.VendorCode, v.PurchaseUnit, v.VendorPrice
FROM VendorItem v JOIN Item i ON i.ItemID = v.ItemID JOIN Vendor d ON d.VendorID = v.VendorID
ORDER BY i.ItemCode, d.VendorName;
