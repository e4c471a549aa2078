CREATE PROCEDURE qryMMSVendorItem_InsertVendorItem(IN vendorID BIGINT, IN itemID BIGINT, IN vendorPrice DECIMAL(19,4), IN vendorCode VARCHAR(50), IN vendorBin VARCHAR(50), IN vendorDescription VARCHAR(200),
  IN purchaseUnitID BIGINT, IN innerUnitID BIGINT, IN minOrderQty DECIMAL(18,4), IN maxOrderQty DECIMAL(18,4), IN restrictedOrder BOOLEAN, IN introductionDate DATETIME, IN discontinueDate DATETIME,
  IN billingVendorID BIGINT, IN purchaseUnitTranslation VARCHAR(50), IN newVendorItemComment VARCHAR(500), IN vendorItemID BIGINT)
-- The vendor's item under its code (the id given when it is not yet taken, else a new one); a billing vendor of Long.MinValue means none.
INSERT INTO VendorItem (VendorItemID, VendorID, ItemID, VendorPrice, VendorCode, VendorBin, VendorDescription, PurchaseUnitID, InnerUnitID, MinOrderQty, MaxOrderQty, RestrictedOrder,
  IntroductionDate, DiscontinueDate, BillingVendorID, PurchaseUnitTranslation, NewVendorItemComment)
SELECT IF(vendorItemID > 0 AND NOT EXISTS (SELECT 1 FROM VendorItem x WHERE x.VendorItemID = vendorItemID), vendorItemID, NULL), vendorID, itemID, COALESCE(vendorPrice, 0), vendorCode, vendorBin, vendorDescription,
  purchaseUnitID, innerUnitID, COALESCE(minOrderQty, 0), COALESCE(maxOrderQty, 0), COALESCE(restrictedOrder, 0), introductionDate, discontinueDate, NULLIF(billingVendorID, -9223372036854775808), purchaseUnitTranslation, newVendorItemComment;
