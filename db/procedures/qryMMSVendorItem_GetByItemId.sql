CREATE PROCEDURE qryMMSVendorItem_GetByItemId(IN itemID BIGINT)
SELECT vi.*, v.VendorName, v.LocalVendor FROM VendorItem vi JOIN Vendor v ON v.VendorID = vi.VendorID
WHERE vi.ItemID = itemID ORDER BY v.VendorName, vi.VendorItemID;
