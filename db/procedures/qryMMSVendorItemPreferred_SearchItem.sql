CREATE PROCEDURE qryMMSVendorItemPreferred_SearchItem(IN vendorID BIGINT, IN searchText VARCHAR(255))
-- The vendor's items whose item code, description or vendor code holds the text
SELECT vi.*, i.ItemCode, i.Description FROM VendorItem vi JOIN Item i ON i.ItemID = vi.ItemID
WHERE vi.VendorID = vendorID AND (IFNULL(searchText, '') = '' OR i.ItemCode LIKE CONCAT('%', searchText, '%') OR i.Description LIKE CONCAT('%', searchText, '%')
  OR vi.VendorCode LIKE CONCAT('%', searchText, '%'))
ORDER BY i.Description, vi.VendorItemID;
