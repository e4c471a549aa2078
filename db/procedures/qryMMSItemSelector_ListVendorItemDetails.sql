CREATE PROCEDURE qryMMSItemSelector_ListVendorItemDetails(IN itemID BIGINT, IN vendorItemID BIGINT, IN vendorEntityItemID BIGINT)
-- The vendor item's ordering details, the store's own where its vendor store item is given
SELECT vi.VendorID, vi.ItemID, vi.PurchaseUnitID, vi.InnerUnitID, IFNULL(vei.VendorCode, vi.VendorCode) AS VendorCode,
  IFNULL(vei.VendorDescription, vi.VendorDescription) AS VendorDescription, IFNULL(vei.MinOrderQty, vi.MinOrderQty) AS MinOrderQty,
  IFNULL(vei.MaxOrderQty, vi.MaxOrderQty) AS MaxOrderQty, IFNULL(vei.RestrictedOrder, vi.RestrictedOrder) AS RestrictedOrder,
  IFNULL(vei.IntroductionDate, vi.IntroductionDate) AS IntroductionDate, IFNULL(vei.DiscontinueDate, vi.DiscontinueDate) AS DiscontinueDate,
  IFNULL(vei.PurchasePrice, vi.VendorPrice) AS PurchasePrice
FROM VendorItem vi LEFT JOIN VendorEntityItem vei ON vei.VendorEntityItemID = vendorEntityItemID AND vei.VendorID = vi.VendorID AND vei.ItemID = vi.ItemID
WHERE vi.VendorItemID = vendorItemID AND vi.ItemID = itemID;
