DELIMITER //
CREATE PROCEDURE qryMMSVendorItem_UpdateVendorItemForImport(IN vendorItemID BIGINT, IN vendorID BIGINT, IN itemID BIGINT, IN vendorCode VARCHAR(50), IN vendorBin VARCHAR(50),
  IN vendorPrice DECIMAL(19,4), IN vendorDescription VARCHAR(200), IN purchaseUnitID BIGINT, IN restrictedOrder BOOLEAN, IN minOrderQty DECIMAL(18,4), IN maxOrderQty DECIMAL(18,4),
  IN introductionDate DATETIME, IN discontinueDate DATETIME, IN updateEntityPrice BOOLEAN, IN updateEntityUnit BOOLEAN, IN entityDiscontinueDateOverrideEnabled BOOLEAN,
  IN entityDiscontinueDateOverridden BOOLEAN, IN purchaseUnitTranslation VARCHAR(50), IN performStockCount BOOLEAN, IN innerUnitID BIGINT, IN setCostToLastPurchasePrice BOOLEAN,
  IN replacedVendorItemCode VARCHAR(50), IN updateVendorEntityItem_PurchaseUnit BOOLEAN, IN updateVendorEntityItem_DiscontinueDate BOOLEAN,
  IN updateVendorEntityItem_PerformStockCount BOOLEAN, IN updateVendorEntityItem_StockTakeInner BOOLEAN, IN updateVendorEntityItem_SetCostToLastPurchasePrice BOOLEAN,
  IN updateVendorEntityItem_ReplacedVendorItemCode BOOLEAN, IN updateEntityItem_PurchaseUnit BOOLEAN, IN updateEntityItem_StockTakeInner BOOLEAN, IN defaultToReportingUnit_PurchaseUnit BOOLEAN)
BEGIN
  -- An imported vendor item's details (a date of MinValue: none). Its store items take, each when asked: the price (updateEntityPrice), the purchase unit (updateEntityUnit),
  -- the discontinue date unless the stores' own dates override it, the stock-count flag, and the new vendor code where they still carry the replaced one.
  -- The store items of those stores take the vendor price as cost, the purchase unit (updateVendorEntityItem_PurchaseUnit) and the inner unit as stocktake unit;
  -- every store where the item is in use takes the purchase unit and the inner unit under the updateEntityItem_ flags; a purchase unit set becomes the reporting unit when asked.
  DECLARE unitName VARCHAR(20) DEFAULT (SELECT u.UomName FROM UnitOfMeasure u WHERE u.UnitOfMeasureID = purchaseUnitID);
  UPDATE VendorEntityItem e
  SET e.PurchasePrice = IF(updateEntityPrice, vendorPrice, e.PurchasePrice), e.PurchaseUnit = IF(updateEntityUnit AND unitName IS NOT NULL, unitName, e.PurchaseUnit),
    e.DiscontinueDate = IF(updateVendorEntityItem_DiscontinueDate AND NOT (entityDiscontinueDateOverrideEnabled AND entityDiscontinueDateOverridden), NULLIF(discontinueDate, '0001-01-01'), e.DiscontinueDate),
    e.PerformStockCount = IF(updateVendorEntityItem_PerformStockCount, performStockCount, e.PerformStockCount),
    e.VendorCode = IF(updateVendorEntityItem_ReplacedVendorItemCode AND e.VendorCode = replacedVendorItemCode, vendorCode, e.VendorCode)
  WHERE e.VendorID = vendorID AND e.ItemID = itemID;
  UPDATE EntityItem ei LEFT JOIN VendorEntityItem e ON e.EntityID = ei.EntityID AND e.ItemID = ei.ItemID AND e.VendorID = vendorID
  SET ei.InventoryUnitCost = IF(e.VendorEntityItemID IS NOT NULL AND setCostToLastPurchasePrice AND updateVendorEntityItem_SetCostToLastPurchasePrice, vendorPrice, ei.InventoryUnitCost),
    ei.ReportingUnitID = IF(defaultToReportingUnit_PurchaseUnit AND purchaseUnitID IS NOT NULL AND (updateEntityItem_PurchaseUnit OR e.VendorEntityItemID IS NOT NULL AND updateVendorEntityItem_PurchaseUnit), purchaseUnitID, ei.ReportingUnitID),
    ei.PurchaseUnit = IF(unitName IS NOT NULL AND (updateEntityItem_PurchaseUnit OR e.VendorEntityItemID IS NOT NULL AND updateVendorEntityItem_PurchaseUnit), unitName, ei.PurchaseUnit),
    ei.StocktakeUnit2ID = IF(innerUnitID IS NOT NULL AND (updateEntityItem_StockTakeInner OR e.VendorEntityItemID IS NOT NULL AND updateVendorEntityItem_StockTakeInner), innerUnitID, ei.StocktakeUnit2ID)
  WHERE ei.ItemID = itemID AND ei.InUse;
  UPDATE VendorItem vi SET vi.VendorID = vendorID, vi.ItemID = itemID, vi.VendorCode = vendorCode, vi.VendorBin = vendorBin, vi.VendorPrice = vendorPrice, vi.VendorDescription = vendorDescription,
    vi.PurchaseUnitID = purchaseUnitID, vi.RestrictedOrder = restrictedOrder, vi.MinOrderQty = minOrderQty, vi.MaxOrderQty = maxOrderQty, vi.IntroductionDate = NULLIF(introductionDate, '0001-01-01'),
    vi.DiscontinueDate = NULLIF(discontinueDate, '0001-01-01'), vi.PurchaseUnitTranslation = purchaseUnitTranslation, vi.InnerUnitID = innerUnitID
  WHERE vi.VendorItemID = vendorItemID;
END//
DELIMITER ;
