CREATE PROCEDURE qryMMSVendorItem_InsertNewItems(IN vendorID BIGINT, IN itemGroupID BIGINT)
-- The vendor's item, under the item's own code, for every item of the group that it does not supply yet
INSERT INTO VendorItem (VendorID, ItemID, VendorCode, VendorDescription, VendorPrice)
SELECT vendorID, i.ItemID, COALESCE(i.ItemCode, CAST(i.ItemID AS CHAR)), i.Description, IFNULL(i.InventoryUnitCost, 0) FROM Item i
WHERE i.ItemGroupID = itemGroupID AND NOT EXISTS (SELECT 1 FROM VendorItem vi WHERE vi.VendorID = vendorID AND vi.ItemID = i.ItemID);
