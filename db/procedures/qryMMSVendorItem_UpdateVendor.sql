CREATE PROCEDURE qryMMSVendorItem_UpdateVendor(IN id BIGINT, IN vendorCode VARCHAR(50), IN vendorBin VARCHAR(50), IN vendorPrice DECIMAL(19,4), IN vendorDesc VARCHAR(200), IN minOrderQty DOUBLE,
  IN maxOrderQty DOUBLE, IN restrictedOrder BOOLEAN, IN introductionDate DATETIME, IN discontinueDate DATETIME)
-- The vendor item's code, bin, price, description, order limits and dates (MinValue: none)
UPDATE VendorItem vi SET vi.VendorCode = vendorCode, vi.VendorBin = vendorBin, vi.VendorPrice = vendorPrice, vi.VendorDescription = vendorDesc, vi.MinOrderQty = minOrderQty,
  vi.MaxOrderQty = maxOrderQty, vi.RestrictedOrder = restrictedOrder, vi.IntroductionDate = NULLIF(introductionDate, '0001-01-01'), vi.DiscontinueDate = NULLIF(discontinueDate, '0001-01-01')
WHERE vi.VendorItemID = id;
