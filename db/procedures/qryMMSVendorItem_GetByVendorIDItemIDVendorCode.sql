CREATE PROCEDURE qryMMSVendorItem_GetByVendorIDItemIDVendorCode(IN vendor BIGINT, IN itemID BIGINT, IN vendorCode VARCHAR(50))
SELECT vi.*, v.VendorName, v.LocalVendor FROM VendorItem vi JOIN Vendor v ON v.VendorID = vi.VendorID
WHERE vi.VendorID = vendor AND vi.ItemID = itemID AND vi.VendorCode = vendorCode;
