DELIMITER //
CREATE PROCEDURE qryMMSVendorEntityItem_InsertByItemGroup(IN VendorID BIGINT, IN EntityID BIGINT, IN ItemGroupID BIGINT)
BEGIN
  -- Every item of the selector's item group becomes the vendor's item (under the item's code) where it is not yet, and the vendor's store item at the selector's
  -- store where the item is in use there and the store does not have it yet (with the vendor item's code, description, unit, price, limits and dates)
  INSERT INTO VendorItem (VendorID, ItemID, VendorCode, VendorDescription, VendorPrice)
  SELECT VendorID, i.ItemID, COALESCE(i.ItemCode, CAST(i.ItemID AS CHAR)), i.Description, IFNULL(i.InventoryUnitCost, 0) FROM Item i
  WHERE i.ItemGroupID = ItemGroupID AND NOT EXISTS (SELECT 1 FROM VendorItem x WHERE x.VendorID = VendorID AND x.ItemID = i.ItemID);
  INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode, VendorDescription, PurchaseUnit, PurchasePrice, MinOrderQty, MaxOrderQty, RestrictedOrder, IntroductionDate, DiscontinueDate)
  SELECT VendorID, EntityID, i.ItemID, vi.VendorCode, vi.VendorDescription, (SELECT u.UomName FROM UnitOfMeasure u WHERE u.UnitOfMeasureID = vi.PurchaseUnitID), vi.VendorPrice,
    vi.MinOrderQty, vi.MaxOrderQty, vi.RestrictedOrder, vi.IntroductionDate, vi.DiscontinueDate
  FROM Item i JOIN EntityItem ei ON ei.ItemID = i.ItemID AND ei.EntityID = EntityID AND ei.InUse
  JOIN VendorItem vi ON vi.VendorItemID = (SELECT MIN(x.VendorItemID) FROM VendorItem x WHERE x.VendorID = VendorID AND x.ItemID = i.ItemID)
  WHERE i.ItemGroupID = ItemGroupID AND NOT EXISTS (SELECT 1 FROM VendorEntityItem v WHERE v.VendorID = VendorID AND v.EntityID = EntityID AND v.ItemID = i.ItemID);
END//
DELIMITER ;
