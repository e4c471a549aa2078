CREATE PROCEDURE qryMMSVendorEntityItem_Insert(IN VendorID BIGINT, IN EntityID BIGINT, IN ItemID BIGINT, IN VendorCode VARCHAR(50), IN VendorDescription VARCHAR(200), IN PurchaseUnit VARCHAR(20),
  IN PurchasePrice DECIMAL(19,4), IN StandardOrderQty DOUBLE, IN OrderRatio DECIMAL(18,4), IN MinOrderQty DECIMAL(18,4), IN MaxOrderQty DECIMAL(18,4), IN PerformStockCount BOOLEAN,
  IN IntroductionDate DATETIME, IN DiscontinueDate DATETIME, IN RestrictedOrder INT)
INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode, VendorDescription, PurchaseUnit, PurchasePrice, StandardOrderQty, OrderRatio, MinOrderQty, MaxOrderQty, PerformStockCount, IntroductionDate, DiscontinueDate, RestrictedOrder)
VALUES (VendorID, EntityID, ItemID, VendorCode, VendorDescription, PurchaseUnit, COALESCE(PurchasePrice, 0), COALESCE(StandardOrderQty, 0), COALESCE(OrderRatio, 0), COALESCE(MinOrderQty, 0), COALESCE(MaxOrderQty, 0),
  COALESCE(PerformStockCount, 0), NULLIF(IntroductionDate, '0001-01-01'), NULLIF(DiscontinueDate, '0001-01-01'), COALESCE(RestrictedOrder, 0));
