DELIMITER //
CREATE PROCEDURE qryMMSVendorEntityItem_UpdateByVendorIDItemIDVendorCodeEntities(IN VendorID BIGINT, IN ItemID BIGINT, IN VendorCode VARCHAR(50), IN VendorDescription VARCHAR(200),
  IN entityIds TEXT, IN UpdateEntityItemPurchaseUnit BOOLEAN, IN UpdateEntityItemStockTakeInner BOOLEAN, IN UpdateEntityItemPerformStockCount BOOLEAN)
BEGIN
  -- The vendor item's line (code, description) at each store of the comma-separated list, added where missing with the vendor item's unit and price; the stores' items
  -- then take the vendor item's purchase unit, its inner unit as stocktake unit and stock counting, each when flagged
  UPDATE VendorEntityItem v SET v.VendorCode = VendorCode, v.VendorDescription = VendorDescription
  WHERE v.VendorID = VendorID AND v.ItemID = ItemID AND FIND_IN_SET(v.EntityID, REPLACE(IFNULL(entityIds, ''), ' ', ''));
  INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode, VendorDescription, PurchaseUnit, PurchasePrice)
  SELECT VendorID, e.EntityID, ItemID, VendorCode, VendorDescription,
    (SELECT u.UomName FROM VendorItem vi JOIN UnitOfMeasure u ON u.UnitOfMeasureID = vi.PurchaseUnitID WHERE vi.VendorID = VendorID AND vi.ItemID = ItemID ORDER BY vi.VendorItemID LIMIT 1),
    IFNULL((SELECT vi.VendorPrice FROM VendorItem vi WHERE vi.VendorID = VendorID AND vi.ItemID = ItemID ORDER BY vi.VendorItemID LIMIT 1), 0)
  FROM Entity e WHERE FIND_IN_SET(e.EntityID, REPLACE(IFNULL(entityIds, ''), ' ', ''))
    AND NOT EXISTS (SELECT 1 FROM VendorEntityItem v WHERE v.VendorID = VendorID AND v.EntityID = e.EntityID AND v.ItemID = ItemID);
  UPDATE EntityItem ei JOIN (SELECT vi.PurchaseUnitID, vi.InnerUnitID, (SELECT u.UomName FROM UnitOfMeasure u WHERE u.UnitOfMeasureID = vi.PurchaseUnitID) AS UnitName
      FROM VendorItem vi WHERE vi.VendorID = VendorID AND vi.ItemID = ItemID ORDER BY vi.VendorItemID LIMIT 1) x
  SET ei.PurchaseUnit = IF(UpdateEntityItemPurchaseUnit AND x.UnitName IS NOT NULL, x.UnitName, ei.PurchaseUnit),
    ei.StocktakeUnit2ID = IF(UpdateEntityItemStockTakeInner AND x.InnerUnitID IS NOT NULL, x.InnerUnitID, ei.StocktakeUnit2ID),
    ei.PerformStockCount = IF(UpdateEntityItemPerformStockCount, TRUE, ei.PerformStockCount)
  WHERE ei.ItemID = ItemID AND FIND_IN_SET(ei.EntityID, REPLACE(IFNULL(entityIds, ''), ' ', ''));
END//
DELIMITER ;
