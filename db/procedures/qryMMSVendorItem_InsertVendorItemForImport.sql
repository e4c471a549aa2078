DELIMITER //
CREATE PROCEDURE qryMMSVendorItem_InsertVendorItemForImport(IN vendorID BIGINT, IN itemID BIGINT, IN vendorPrice DECIMAL(19,4), IN vendorCode VARCHAR(50), IN vendorBin VARCHAR(50),
  IN vendorDescription VARCHAR(200), IN purchaseUnitID BIGINT, IN innerUnitID BIGINT, IN minOrderQty DECIMAL(18,4), IN maxOrderQty DECIMAL(18,4), IN restrictedOrder BOOLEAN,
  IN introductionDate DATETIME, IN discontinueDate DATETIME, IN billingVendorID BIGINT, IN purchaseUnitTranslation VARCHAR(50), IN newVendorItemComment VARCHAR(500),
  IN entityDiscontinueDateOverrideEnabled BOOLEAN, IN entityDiscontinueDateOverridden BOOLEAN, IN setCostToLastPurchasePrice BOOLEAN, IN performStockCount BOOLEAN,
  IN insertVendorEntityItem_VendorItemCode BOOLEAN, IN updateEntityItem_PurchaseUnit BOOLEAN, IN updateEntityItem_StockTakeInner BOOLEAN, IN defaultToReportingUnit_PurchaseUnit BOOLEAN,
  INOUT vendorItemID BIGINT)
BEGIN
  -- An imported vendor item, as qryMMSVendorItem_InsertVendorItem adds it, and its store items at every store where the item is in use and the vendor has none yet:
  -- under the vendor code when insertVendorEntityItem_VendorItemCode, at the vendor price, counted as performStockCount says, with the vendor item's discontinue date
  -- unless the stores' own dates override it. Those stores' items then take the vendor price as cost, the purchase unit (also as reporting unit) and the inner unit as
  -- stocktake unit, each when asked.
  DECLARE unitName VARCHAR(20) DEFAULT (SELECT u.UomName FROM UnitOfMeasure u WHERE u.UnitOfMeasureID = purchaseUnitID);
  SET vendorItemID = IF(vendorItemID > 0 AND NOT EXISTS (SELECT 1 FROM VendorItem x WHERE x.VendorItemID = vendorItemID), vendorItemID, NULL);
  CALL qryMMSVendorItem_InsertVendorItem(vendorID, itemID, vendorPrice, vendorCode, vendorBin, vendorDescription, purchaseUnitID, innerUnitID, minOrderQty, maxOrderQty, restrictedOrder,
    NULLIF(introductionDate, '0001-01-01'), NULLIF(discontinueDate, '0001-01-01'), billingVendorID, purchaseUnitTranslation, newVendorItemComment, vendorItemID);
  SET vendorItemID = COALESCE(vendorItemID, LAST_INSERT_ID());
  INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode, VendorDescription, PurchaseUnit, PurchasePrice, MinOrderQty, MaxOrderQty, PerformStockCount, IntroductionDate,
    DiscontinueDate, RestrictedOrder)
  SELECT vendorID, ei.EntityID, itemID, IF(insertVendorEntityItem_VendorItemCode, vendorCode, NULL), vendorDescription, unitName, vendorPrice, minOrderQty, maxOrderQty, performStockCount,
    NULLIF(introductionDate, '0001-01-01'), IF(entityDiscontinueDateOverrideEnabled AND entityDiscontinueDateOverridden, NULL, NULLIF(discontinueDate, '0001-01-01')), restrictedOrder
  FROM EntityItem ei WHERE ei.ItemID = itemID AND ei.InUse
    AND NOT EXISTS (SELECT 1 FROM VendorEntityItem x WHERE x.VendorID = vendorID AND x.EntityID = ei.EntityID AND x.ItemID = itemID);
  UPDATE EntityItem ei JOIN VendorEntityItem v ON v.EntityID = ei.EntityID AND v.ItemID = ei.ItemID AND v.VendorID = vendorID
  SET ei.InventoryUnitCost = IF(setCostToLastPurchasePrice, vendorPrice, ei.InventoryUnitCost),
    ei.PurchaseUnit = IF(updateEntityItem_PurchaseUnit AND unitName IS NOT NULL, unitName, ei.PurchaseUnit),
    ei.ReportingUnitID = IF(defaultToReportingUnit_PurchaseUnit AND purchaseUnitID IS NOT NULL, purchaseUnitID, ei.ReportingUnitID),
    ei.StocktakeUnit2ID = IF(updateEntityItem_StockTakeInner AND innerUnitID IS NOT NULL, innerUnitID, ei.StocktakeUnit2ID)
  WHERE ei.ItemID = itemID AND ei.InUse;
END//
DELIMITER ;
