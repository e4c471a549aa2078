CREATE PROCEDURE qryMMSVendorItem_GetGenericVendorCode(IN vendorID BIGINT, IN vendorCode VARCHAR(50))
-- The vendor code of the generic vendor item that the vendor's item of that code stands for
SELECT g.VendorCode FROM VendorItem vi JOIN VendorGenericItem vg ON vg.VendorItemId = vi.VendorItemID JOIN VendorItem g ON g.VendorItemID = vg.GenericVendorItemId
WHERE vi.VendorID = vendorID AND vi.VendorCode = vendorCode ORDER BY vg.VendorGenericItemID LIMIT 1;
