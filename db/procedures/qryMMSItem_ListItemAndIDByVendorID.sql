CREATE PROCEDURE qryMMSItem_ListItemAndIDByVendorID(IN vendorID BIGINT)
-- The items the vendor supplies.
SELECT DISTINCT i.ItemID, CONCAT(i.ItemCode, ' - ', i.Description) AS Item, i.ItemCode FROM VendorItem v JOIN Item i ON i.ItemID = v.ItemID WHERE v.VendorID = vendorID ORDER BY i.ItemCode;
