DELIMITER //
CREATE PROCEDURE qryMMSVendorItem_UpdateVendorItem(IN vendorItemID BIGINT, IN vendorCode VARCHAR(50), IN vendorBin VARCHAR(50), IN vendorPrice DECIMAL(19,4), IN vendorDescription VARCHAR(200),
  IN purchaseUnitID BIGINT, IN innerUnitID BIGINT, IN restrictedOrder BOOLEAN, IN minOrderQty DECIMAL(18,4), IN maxOrderQty DECIMAL(18,4), IN introductionDate DATETIME, IN discontinueDate DATETIME,
  IN billingVendorID BIGINT, IN updateStores BOOLEAN, IN purchaseUnitTranslation VARCHAR(50), IN newVendorItemComment VARCHAR(500))
BEGIN
  -- The vendor item's details (a date of MinValue, a billing vendor of Long.MinValue: none); with updateStores its store items take the same code, description, price, limits and dates
  IF updateStores THEN
    UPDATE VendorEntityItem e JOIN VendorItem vi ON vi.VendorID = e.VendorID AND vi.ItemID = e.ItemID
    SET e.VendorCode = vendorCode, e.VendorDescription = vendorDescription, e.PurchasePrice = vendorPrice, e.MinOrderQty = minOrderQty, e.MaxOrderQty = maxOrderQty,
      e.RestrictedOrder = restrictedOrder, e.IntroductionDate = NULLIF(introductionDate, '0001-01-01'), e.DiscontinueDate = NULLIF(discontinueDate, '0001-01-01')
    WHERE vi.VendorItemID = vendorItemID;
  END IF;
  UPDATE VendorItem vi SET vi.VendorCode = vendorCode, vi.VendorBin = vendorBin, vi.VendorPrice = vendorPrice, vi.VendorDescription = vendorDescription, vi.PurchaseUnitID = purchaseUnitID,
    vi.InnerUnitID = innerUnitID, vi.RestrictedOrder = restrictedOrder, vi.MinOrderQty = minOrderQty, vi.MaxOrderQty = maxOrderQty, vi.IntroductionDate = NULLIF(introductionDate, '0001-01-01'),
    vi.DiscontinueDate = NULLIF(discontinueDate, '0001-01-01'), vi.BillingVendorID = NULLIF(billingVendorID, -9223372036854775808), vi.PurchaseUnitTranslation = purchaseUnitTranslation,
    vi.NewVendorItemComment = newVendorItemComment
  WHERE vi.VendorItemID = vendorItemID;
END//
DELIMITER ;
