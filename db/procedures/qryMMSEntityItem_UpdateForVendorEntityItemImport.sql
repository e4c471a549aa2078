CREATE PROCEDURE qryMMSEntityItem_UpdateForVendorEntityItemImport(IN entityId BIGINT, IN itemId BIGINT, IN performStockCount BOOLEAN, IN updatePerformStockCount BOOLEAN,
  IN purchaseUnitId SMALLINT, IN updatePurchaseUnit BOOLEAN, IN stockCountUnit2Id SMALLINT, IN updateStockTakeInner BOOLEAN, IN reportingUnitId SMALLINT, IN updateReportingUnit BOOLEAN)
-- The store's item takes the imported stock count flag, purchase unit, stocktake inner unit and reporting unit, each only where its flag asks
UPDATE EntityItem ei
SET ei.PerformStockCount = IF(updatePerformStockCount, performStockCount, ei.PerformStockCount),
  ei.PurchaseUnit = IF(updatePurchaseUnit AND purchaseUnitId IS NOT NULL, (SELECT u.UomName FROM UnitOfMeasure u WHERE u.UnitOfMeasureID = purchaseUnitId), ei.PurchaseUnit),
  ei.StocktakeUnit2ID = IF(updateStockTakeInner, NULLIF(stockCountUnit2Id, -32768), ei.StocktakeUnit2ID),
  ei.ReportingUnit = IF(updateReportingUnit, (SELECT u.UomName FROM UnitOfMeasure u WHERE u.UnitOfMeasureID = reportingUnitId), ei.ReportingUnit),
  ei.ReportingUnitID = IF(updateReportingUnit, reportingUnitId, ei.ReportingUnitID)
WHERE ei.EntityID = entityId AND ei.ItemID = itemId;
