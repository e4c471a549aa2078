CREATE PROCEDURE qryMMSVendorEntityItem_ListByVendorIDItemIDVendorCode(IN vendorId BIGINT, IN itemId BIGINT, IN vendorItemCode VARCHAR(50))
SELECT vei.* FROM VendorEntityItem vei WHERE vei.VendorID = vendorId AND vei.ItemID = itemId AND vei.VendorCode = vendorItemCode ORDER BY vei.EntityID, vei.VendorEntityItemID;
