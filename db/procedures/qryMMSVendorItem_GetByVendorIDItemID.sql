CREATE PROCEDURE qryMMSVendorItem_GetByVendorIDItemID(IN vendorID BIGINT, IN itemID BIGINT)
SELECT vi.*, v.VendorName, v.LocalVendor FROM VendorItem vi JOIN Vendor v ON v.VendorID = vi.VendorID
WHERE vi.VendorID = vendorID AND vi.ItemID = itemID ORDER BY vi.VendorItemID;
