CREATE PROCEDURE qryMMSVendorItem_ListByVendorID(IN vendorID BIGINT, IN search VARCHAR(100))
-- The vendor's items whose code or description holds the search text (all when it is empty).
SELECT vi.*, v.VendorName, v.LocalVendor FROM VendorItem vi JOIN Vendor v ON v.VendorID = vi.VendorID
WHERE vi.VendorID = vendorID AND (COALESCE(search, '') = '' OR vi.VendorCode LIKE CONCAT('%', search, '%') OR vi.VendorDescription LIKE CONCAT('%', search, '%'))
ORDER BY vi.VendorCode, vi.VendorItemID;
