DELIMITER //
CREATE PROCEDURE qryMMSItem_UpdateDefaultStoreSettings(IN itemID BIGINT, IN inventoryUnitCost DECIMAL(19,4), IN purchaseUnit VARCHAR(20), IN easyOrderFlag TINYINT UNSIGNED, IN stocktakeUnit1 VARCHAR(20),
  IN stocktakeUnit2 VARCHAR(20), IN stocktakeUnit4 VARCHAR(20), IN countType BIGINT, IN inUse BOOLEAN, IN performStockCount TINYINT UNSIGNED, IN waste TINYINT UNSIGNED, IN reportingUnitID SMALLINT,
  IN taxableFlag SMALLINT, IN transferable TINYINT UNSIGNED, IN orderCategoryID BIGINT, IN updateEntityItem BOOLEAN, IN autoStockCount BOOLEAN, IN zeroLineOnDeliveryFlag BOOLEAN, IN receiveUnitID SMALLINT,
  IN source VARCHAR(50), IN taxCodeID SMALLINT, IN taxEffectiveFrom DATETIME, IN taxDiscontinueFrom DATETIME, IN defaultTaxStatus SMALLINT, IN zeroCostItem BOOLEAN, IN disableCountStkUnit1 BOOLEAN,
  IN disableCountStkUnit2 BOOLEAN, IN disableCountStkInvUnit BOOLEAN, IN disableCountStkUnit4 BOOLEAN, IN canSample BOOLEAN, IN uptAutoCalc BOOLEAN, IN safetyStockAutoCalc BOOLEAN, IN isSuggestedItem BOOLEAN,
  IN isKeyItem BOOLEAN, IN processingTime DATETIME, IN useProcessingTime BOOLEAN)
BEGIN
  -- The item's settings for its stores; with updateEntityItem the stores that have the item take them too
  -- (a tax code of Int16's lowest value leaves the stores' tax settings, a default tax status of it their taxable flag).
  REPLACE INTO ItemDefaultStoreSettings (ItemID, InventoryUnitCost, PurchaseUnit, EasyOrderFlag, StocktakeUnit1, StocktakeUnit2, StocktakeUnit4, CountType, InUse, PerformStockCount, Waste, ReportingUnitID,
    TaxableFlag, Transferable, OrderCategoryID, UpdateEntityItem, AutoStockCount, ZeroLineOnDeliveryFlag, ReceiveUnitID, Source, TaxCodeID, TaxEffectiveFrom, TaxDiscontinueFrom, ZeroCostItem,
    DisableCountStkUnit1, DisableCountStkUnit2, DisableCountStkInvUnit, DisableCountStkUnit4, CanSample, UPTAutoCalc, SafetyStockAutoCalc, IsSuggestedItem, IsKeyItem, ProcessingTime, UseProcessingTime)
  VALUES (itemID, inventoryUnitCost, purchaseUnit, easyOrderFlag, stocktakeUnit1, stocktakeUnit2, stocktakeUnit4, countType, inUse, performStockCount, waste, reportingUnitID,
    taxableFlag, transferable, orderCategoryID, updateEntityItem, autoStockCount, zeroLineOnDeliveryFlag, receiveUnitID, source, NULLIF(taxCodeID, -32768), taxEffectiveFrom, taxDiscontinueFrom, zeroCostItem,
    disableCountStkUnit1, disableCountStkUnit2, disableCountStkInvUnit, disableCountStkUnit4, canSample, uptAutoCalc, safetyStockAutoCalc, isSuggestedItem, isKeyItem, processingTime, useProcessingTime);
  IF updateEntityItem THEN
    UPDATE EntityItem e SET e.InventoryUnitCost = inventoryUnitCost, e.PurchaseUnit = purchaseUnit, e.EasyOrderFlag = easyOrderFlag <> 0, e.StockTakeUnit1 = stocktakeUnit1,
      e.CountTypeDefault = countType, e.InUse = inUse, e.PerformStockCount = performStockCount <> 0, e.Waste = waste <> 0, e.ReportingUnitID = reportingUnitID, e.Transferable = transferable <> 0,
      e.OrderCategoryID = orderCategoryID, e.ReceiveUnitID = receiveUnitID, e.DisableCountStkUnit1 = disableCountStkUnit1, e.DisableCountStkUnit2 = disableCountStkUnit2,
      e.DisableCountStkInvUnit = disableCountStkInvUnit, e.DisableCountStkUnit4 = disableCountStkUnit4, e.CanSample = canSample, e.UPTAutoCalc = uptAutoCalc, e.SafetyStockAutoCalc = safetyStockAutoCalc,
      e.TaxableFlag = IF(defaultTaxStatus = -32768, e.TaxableFlag, defaultTaxStatus),
      e.TaxCodeID = IF(taxCodeID = -32768, e.TaxCodeID, taxCodeID),
      e.TaxEffectiveFromDate = IF(taxCodeID = -32768, e.TaxEffectiveFromDate, taxEffectiveFrom),
      e.TaxDiscontinueFrom = IF(taxCodeID = -32768, e.TaxDiscontinueFrom, taxDiscontinueFrom)
    WHERE e.ItemID = itemID;
  END IF;
END//
DELIMITER ;
