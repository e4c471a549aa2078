CREATE PROCEDURE qryMMSVendorItem_ListByVendor(IN vendorID BIGINT)
SELECT vi.*, v.VendorName, v.LocalVendor FROM VendorItem vi JOIN Vendor v ON v.VendorID = vi.VendorID
WHERE vi.VendorID = vendorID ORDER BY vi.VendorCode, vi.VendorItemID;
