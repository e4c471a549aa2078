CREATE PROCEDURE qryMMSVendorItem_GetByVendorCode(IN vendorCode VARCHAR(50))
SELECT vi.*, v.VendorName, v.LocalVendor FROM VendorItem vi JOIN Vendor v ON v.VendorID = vi.VendorID
WHERE vi.VendorCode = vendorCode ORDER BY vi.VendorItemID;
