CREATE PROCEDURE qryMMSVendorItem_GetByVendorIDVendorCode(IN vendorID BIGINT, IN vendorCode VARCHAR(50))
SELECT vi.*, v.VendorName, v.LocalVendor FROM VendorItem vi JOIN Vendor v ON v.VendorID = vi.VendorID
WHERE vi.VendorID = vendorID AND vi.VendorCode = vendorCode ORDER BY vi.VendorItemID;
