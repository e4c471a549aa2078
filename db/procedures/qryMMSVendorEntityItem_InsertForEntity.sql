CREATE PROCEDURE qryMMSVendorEntityItem_InsertForEntity(IN VendorID BIGINT, IN ItemID BIGINT, IN EntityID BIGINT, IN VendorCode VARCHAR(50), IN VendorDescription VARCHAR(200),
  IN PurchasePrice DECIMAL(19,4), IN PurchaseUnitID BIGINT, IN MinOrderQty DECIMAL(18,4), IN MaxOrderQty DECIMAL(18,4), IN RestrictedOrder INT, IN IntroductionDate DATETIME,
  IN DiscontinueDate DATETIME)
-- The selected vendor item at the selector's store, with the selector's details, unless the store has it already
INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode, VendorDescription, PurchaseUnit, PurchasePrice, MinOrderQty, MaxOrderQty, RestrictedOrder, IntroductionDate, DiscontinueDate)
SELECT VendorID, EntityID, ItemID, VendorCode, VendorDescription, (SELECT u.UomName FROM UnitOfMeasure u WHERE u.UnitOfMeasureID = PurchaseUnitID), IFNULL(PurchasePrice, 0),
  IFNULL(MinOrderQty, 0), IFNULL(MaxOrderQty, 0), IFNULL(RestrictedOrder, 0), IntroductionDate, DiscontinueDate
FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM VendorEntityItem v WHERE v.VendorID = VendorID AND v.EntityID = EntityID AND v.ItemID = ItemID);
