CREATE PROCEDURE qryMMSItemGroup_ListByVendorIDEntityID(IN vendorID BIGINT, IN entityID BIGINT)
-- The groups of the items that the vendor supplies to the store
SELECT g.* FROM ItemGroup g WHERE EXISTS (SELECT 1 FROM VendorEntityItem vei JOIN Item i ON i.ItemID = vei.ItemID WHERE vei.VendorID = vendorID AND vei.EntityID = entityID AND i.ItemGroupID = g.ItemGroupID)
ORDER BY g.ItemGroup, g.ItemGroupID;
