CREATE PROCEDURE qryMMSVendorItem_GetByItemIdLocalVendorUserId(IN itemID BIGINT, IN vendorId BIGINT, IN getLocalVendor TINYINT UNSIGNED, IN userId BIGINT)
-- The item's vendor items of the vendor (0: any): getLocalVendor 0 all vendors; 1 the vendors serving any store of the user; 2 of those, local vendors only
SELECT vi.*, v.VendorName, v.LocalVendor FROM VendorItem vi JOIN Vendor v ON v.VendorID = vi.VendorID
WHERE vi.ItemID = itemID AND (vendorId = 0 OR vi.VendorID = vendorId)
  AND (getLocalVendor = 0 OR EXISTS (SELECT 1 FROM VendorEntity ve JOIN EntityUser u ON u.EntityID = ve.EntityID WHERE ve.VendorID = v.VendorID AND u.UserID = userId)
    AND (getLocalVendor = 1 OR v.LocalVendor))
ORDER BY v.VendorName, vi.VendorItemID;
