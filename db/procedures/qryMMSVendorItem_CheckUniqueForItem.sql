CREATE PROCEDURE qryMMSVendorItem_CheckUniqueForItem(IN itemID BIGINT, IN vendorID BIGINT, IN vendorCode VARCHAR(50), IN excludeVendorItemID BIGINT)
-- The other item that already has the vendor's code (the excluded vendor item aside); 0 when the code is free for the item.
SELECT CAST(COALESCE(MIN(vi.ItemID), 0) AS SIGNED INT) FROM VendorItem vi
WHERE vi.VendorID = vendorID AND vi.VendorCode = vendorCode AND vi.ItemID <> itemID AND vi.VendorItemID <> COALESCE(excludeVendorItemID, 0);
