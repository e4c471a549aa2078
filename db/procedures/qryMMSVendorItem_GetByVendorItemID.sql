CREATE PROCEDURE qryMMSVendorItem_GetByVendorItemID(IN vendorItemId BIGINT)
SELECT vi.*, v.VendorName, v.LocalVendor FROM VendorItem vi JOIN Vendor v ON v.VendorID = vi.VendorID
WHERE vi.VendorItemID = vendorItemId;
