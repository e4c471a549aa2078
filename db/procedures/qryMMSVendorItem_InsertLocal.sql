DELIMITER //
CREATE PROCEDURE qryMMSVendorItem_InsertLocal(IN vendorID BIGINT, IN itemID BIGINT, IN purchasePrice DECIMAL(19,4), IN purchaseUnitID BIGINT, IN innerUnitID BIGINT, IN vendorCode VARCHAR(50),
  IN vendorDescription VARCHAR(200), IN minOrderQty DECIMAL(18,4), IN maxOrderQty DECIMAL(18,4), IN restrictedOrder INT, IN introductionDate DATETIME, IN discontinueDate DATETIME)
BEGIN
  -- The vendor's item with these details: updated where the vendor has the item already, else added; a date of MinValue means none
  UPDATE VendorItem vi SET vi.VendorPrice = purchasePrice, vi.PurchaseUnitID = purchaseUnitID, vi.InnerUnitID = innerUnitID, vi.VendorCode = vendorCode, vi.VendorDescription = vendorDescription,
    vi.MinOrderQty = minOrderQty, vi.MaxOrderQty = maxOrderQty, vi.RestrictedOrder = restrictedOrder <> 0,
    vi.IntroductionDate = NULLIF(introductionDate, '0001-01-01'), vi.DiscontinueDate = NULLIF(discontinueDate, '0001-01-01')
  WHERE vi.VendorID = vendorID AND vi.ItemID = itemID;
  IF ROW_COUNT() = 0 AND NOT EXISTS (SELECT 1 FROM VendorItem x WHERE x.VendorID = vendorID AND x.ItemID = itemID) THEN
    INSERT INTO VendorItem (VendorID, ItemID, VendorPrice, PurchaseUnitID, InnerUnitID, VendorCode, VendorDescription, MinOrderQty, MaxOrderQty, RestrictedOrder, IntroductionDate, DiscontinueDate)
    VALUES (vendorID, itemID, purchasePrice, purchaseUnitID, innerUnitID, vendorCode, vendorDescription, minOrderQty, maxOrderQty, restrictedOrder <> 0,
      NULLIF(introductionDate, '0001-01-01'), NULLIF(discontinueDate, '0001-01-01'));
  END IF;
END//
DELIMITER ;
