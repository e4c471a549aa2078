CREATE PROCEDURE qryMMSVendorEntityItem_GetByVendorIDEntityIDVendorCode(IN vendorId BIGINT, IN entityId BIGINT, IN vendorCode VARCHAR(50))
SELECT vei.* FROM VendorEntityItem vei WHERE vei.VendorID = vendorId AND vei.EntityID = entityId AND vei.VendorCode = vendorCode ORDER BY vei.VendorEntityItemID;
