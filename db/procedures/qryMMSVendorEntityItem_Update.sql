CREATE PROCEDURE qryMMSVendorEntityItem_Update(IN VendorEntityItemID BIGINT, IN ItemID BIGINT, IN VendorCode VARCHAR(50), IN VendorDescription VARCHAR(200), IN PurchaseUnit VARCHAR(20),
  IN PurchasePrice DECIMAL(19,4), IN StandardOrderQty DOUBLE, IN OrderRatio DECIMAL(18,4), IN MinOrderQty DECIMAL(18,4), IN MaxOrderQty DECIMAL(18,4), IN PerformStockCount BOOLEAN,
  IN StockCountUnit2ID SMALLINT, IN UpdateWithLastPurchasePrice TINYINT UNSIGNED, IN IntroductionDate DATETIME, IN DiscontinueDate DATETIME, IN DiscontinueDateOverrideEnabled BOOLEAN,
  IN DiscontinueDateOverridden SMALLINT, IN RestrictedOrder INT, IN overrideLocalStatus BOOLEAN)
-- The line by its id; its local status (DiscontinueDateOverridden) is written only with overrideLocalStatus
UPDATE VendorEntityItem v SET v.ItemID = ItemID, v.VendorCode = VendorCode, v.VendorDescription = VendorDescription, v.PurchaseUnit = PurchaseUnit,
  v.PurchasePrice = IFNULL(PurchasePrice, 0), v.StandardOrderQty = IFNULL(StandardOrderQty, 0), v.OrderRatio = IFNULL(OrderRatio, 0), v.MinOrderQty = IFNULL(MinOrderQty, 0),
  v.MaxOrderQty = IFNULL(MaxOrderQty, 0), v.PerformStockCount = IFNULL(PerformStockCount, 0), v.StockCountUnit2ID = NULLIF(StockCountUnit2ID, -32768),
  v.UpdateWithLastPurchasePrice = IFNULL(UpdateWithLastPurchasePrice, 0), v.IntroductionDate = IntroductionDate, v.DiscontinueDate = DiscontinueDate,
  v.DiscontinueDateOverrideEnabled = IFNULL(DiscontinueDateOverrideEnabled, 0), v.RestrictedOrder = IFNULL(RestrictedOrder, 0),
  v.DiscontinueDateOverridden = IF(overrideLocalStatus, IFNULL(DiscontinueDateOverridden, 0), v.DiscontinueDateOverridden)
WHERE v.VendorEntityItemID = VendorEntityItemID;
