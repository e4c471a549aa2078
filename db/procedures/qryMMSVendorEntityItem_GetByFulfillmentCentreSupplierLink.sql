CREATE PROCEDURE qryMMSVendorEntityItem_GetByFulfillmentCentreSupplierLink(IN supplierId BIGINT, IN entityId BIGINT, IN centreVendorId BIGINT, IN itemId BIGINT, IN vendorItemCode VARCHAR(50))
SELECT vei.* FROM (SELECT v.*, v.VendorCode IN (SELECT vi.VendorCode FROM VendorItem vi WHERE vi.VendorID = centreVendorId AND vi.ItemID = itemId) AS Linked
  FROM VendorEntityItem v WHERE v.VendorID = supplierId AND v.EntityID = entityId AND v.ItemID = itemId) vei
WHERE vei.Linked OR vei.VendorCode = vendorItemCode ORDER BY vei.Linked DESC, vei.VendorEntityItemID LIMIT 1;
