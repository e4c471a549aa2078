CREATE PROCEDURE qryMMSVendorItem_GetMaxVendorCodeCountForItem(IN itemID BIGINT)
-- The most codes any one vendor has for the item.
SELECT CAST(COALESCE(MAX(c.Codes), 0) AS SIGNED INT) FROM (SELECT COUNT(DISTINCT vi.VendorCode) AS Codes FROM VendorItem vi WHERE vi.ItemID = itemID GROUP BY vi.VendorID) c;
