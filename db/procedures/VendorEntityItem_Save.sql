CREATE PROCEDURE VendorEntityItem_Save(IN VendorEntityItemID BIGINT, IN ItemID BIGINT, IN VendorCode VARCHAR(50), IN VendorDescription VARCHAR(200), IN PurchaseUnit VARCHAR(20),
  IN PurchasePrice DECIMAL(19,4), IN StandardOrderQty DOUBLE, IN OrderRatio DECIMAL(18,4), IN MinOrderQty DECIMAL(18,4), IN MaxOrderQty DECIMAL(18,4), IN PerformStockCount BOOLEAN,
  IN StockCountUnit2ID SMALLINT, IN UpdateWithLastPurchasePrice TINYINT UNSIGNED, IN IntroductionDate DATETIME, IN DiscontinueDate DATETIME, IN DiscontinueDateOverrideEnabled BOOLEAN,
  IN DiscontinueDateOverridden SMALLINT, IN RestrictedOrder INT)
-- The line by its id, its local status included
CALL qryMMSVendorEntityItem_Update(VendorEntityItemID, ItemID, VendorCode, VendorDescription, PurchaseUnit, PurchasePrice, StandardOrderQty, OrderRatio, MinOrderQty, MaxOrderQty,
  PerformStockCount, StockCountUnit2ID, UpdateWithLastPurchasePrice, IntroductionDate, DiscontinueDate, DiscontinueDateOverrideEnabled, DiscontinueDateOverridden, RestrictedOrder, TRUE);
