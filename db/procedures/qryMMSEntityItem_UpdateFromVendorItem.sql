CREATE PROCEDURE qryMMSEntityItem_UpdateFromVendorItem(IN vendorId BIGINT, IN itemId BIGINT, IN vendorCode VARCHAR(50), IN updatePerformStockCount BOOLEAN, IN updatePurchaseUnit BOOLEAN,
  IN updateStockTakeInner BOOLEAN)
-- Every store buying the item from the vendor under the vendor code takes the vendor item's purchase unit, its inner unit as stocktake unit and stock counting, each when asked
UPDATE EntityItem ei
JOIN VendorEntityItem v ON v.EntityID = ei.EntityID AND v.ItemID = ei.ItemID AND v.VendorID = vendorId AND v.VendorCode = vendorCode
JOIN VendorItem vi ON vi.VendorItemID = (SELECT MIN(x.VendorItemID) FROM VendorItem x WHERE x.VendorID = vendorId AND x.ItemID = itemId)
LEFT JOIN UnitOfMeasure u ON u.UnitOfMeasureID = vi.PurchaseUnitID
SET ei.PurchaseUnit = IF(updatePurchaseUnit AND u.UomName IS NOT NULL, u.UomName, ei.PurchaseUnit),
  ei.StocktakeUnit2ID = IF(updateStockTakeInner AND vi.InnerUnitID IS NOT NULL, vi.InnerUnitID, ei.StocktakeUnit2ID),
  ei.PerformStockCount = IF(updatePerformStockCount, TRUE, ei.PerformStockCount)
WHERE ei.ItemID = itemId;
