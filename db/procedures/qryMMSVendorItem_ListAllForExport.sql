CREATE PROCEDURE qryMMSVendorItem_ListAllForExport()
-- Every vendor item with its vendor and inventory item, by vendor and vendor item code
SELECT vn.VendorNumber, vn.VendorName, i.ItemCode, i.Description AS ItemDescription, vi.VendorCode AS VendorItemCode, vi.VendorDescription, u.UomName AS PurchaseUnit,
  vi.VendorPrice, vi.MinOrderQty, vi.MaxOrderQty, vi.RestrictedOrder, vi.IntroductionDate, vi.DiscontinueDate
FROM VendorItem vi JOIN Vendor vn ON vn.VendorID = vi.VendorID JOIN Item i ON i.ItemID = vi.ItemID LEFT JOIN UnitOfMeasure u ON u.UnitOfMeasureID = vi.PurchaseUnitID
ORDER BY vn.VendorName, vi.VendorCode;
