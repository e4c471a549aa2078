CREATE PROCEDURE qryMMSVendorItem_GetVendorsByItemID(IN itemID BIGINT)
SELECT DISTINCT v.VendorID, v.VendorName FROM VendorItem vi JOIN Vendor v ON v.VendorID = vi.VendorID WHERE vi.ItemID = itemID ORDER BY v.VendorName, v.VendorID;
