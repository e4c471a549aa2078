CREATE PROCEDURE qryMMSVendorItem_Insert(IN vendorID BIGINT, IN itemID BIGINT)
-- The vendor's item under the item's own code, once.
INSERT INTO VendorItem (VendorID, ItemID, VendorCode, VendorDescription) SELECT vendorID, i.ItemID, COALESCE(i.ItemCode, CAST(i.ItemID AS CHAR)), i.Description FROM Item i
WHERE i.ItemID = itemID AND NOT EXISTS (SELECT 1 FROM VendorItem v WHERE v.VendorID = vendorID AND v.ItemID = itemID);
