DELIMITER //
CREATE PROCEDURE qryMMSItem_MultiStoreSetup(IN applyToItems TEXT, IN applyToEntities TEXT, IN inventoryUnitCost DECIMAL(38,4), IN inUse INT, IN countDefault INT, IN countSpecific INT,
  IN applyCount INT, IN waste INT, IN varianceCheck INT, IN performStockCount INT, IN easyOrderFlag INT, IN autoOrderTypeId INT, IN safetyStockNumber DOUBLE, IN safetyStockAutoCalc INT,
  IN safetyStockUnit INT, IN uptQty DOUBLE, IN uptAutoCalc INT, IN taxableFlag SMALLINT, IN taxCodeID SMALLINT, IN taxEffectiveFromDate DATETIME, IN taxDiscontinueFrom DATETIME)
BEGIN
  -- Each item listed at each store listed (comma-separated ids): the store item is added when missing, then takes every setting given;
  -- a setting left at its type's lowest value (a date or a Double: NULL) stays as it is.
  DECLARE noInt INT DEFAULT -2147483648;
  INSERT IGNORE INTO EntityItem (EntityID, ItemID, InUse, IntroductionDate)
  SELECT e.EntityID, i.ItemID, FALSE, NOW()
  FROM JSON_TABLE(CONCAT('[', applyToItems, ']'), '$[*]' COLUMNS (ItemID BIGINT PATH '$')) AS i
  JOIN JSON_TABLE(CONCAT('[', applyToEntities, ']'), '$[*]' COLUMNS (EntityID BIGINT PATH '$')) AS e;
  UPDATE EntityItem x SET
    x.InventoryUnitCost = IF(inventoryUnitCost = -79228162514264337593543950335, x.InventoryUnitCost, inventoryUnitCost),
    x.InUse = IF(inUse = noInt, x.InUse, inUse = 1),
    x.CountTypeDefault = IF(countDefault = noInt, x.CountTypeDefault, countDefault),
    x.CountTypeSpecific = IF(countSpecific = noInt, x.CountTypeSpecific, countSpecific),
    x.ApplyCount = IF(applyCount = noInt, x.ApplyCount, applyCount = 1),
    x.Waste = IF(waste = noInt, x.Waste, waste = 1),
    x.VarianceCheck = IF(varianceCheck = noInt, x.VarianceCheck, varianceCheck = 1),
    x.PerformStockCount = IF(performStockCount = noInt, x.PerformStockCount, performStockCount = 1),
    x.EasyOrderFlag = IF(easyOrderFlag = noInt, x.EasyOrderFlag, easyOrderFlag = 1),
    x.AutoOrderTypeID = IF(autoOrderTypeId = noInt, x.AutoOrderTypeID, autoOrderTypeId),
    x.SafetyStockNumber = COALESCE(safetyStockNumber, x.SafetyStockNumber),
    x.SafetyStockAutoCalc = IF(safetyStockAutoCalc = noInt, x.SafetyStockAutoCalc, safetyStockAutoCalc = 1),
    x.SafetyStockUnit = IF(safetyStockUnit = noInt, x.SafetyStockUnit, safetyStockUnit),
    x.UPTQty = COALESCE(uptQty, x.UPTQty),
    x.UPTAutoCalc = IF(uptAutoCalc = noInt, x.UPTAutoCalc, uptAutoCalc = 1),
    x.TaxableFlag = IF(taxableFlag = -32768, x.TaxableFlag, taxableFlag),
    x.TaxCodeID = IF(taxCodeID = -32768, x.TaxCodeID, taxCodeID),
    x.TaxEffectiveFromDate = COALESCE(taxEffectiveFromDate, x.TaxEffectiveFromDate),
    x.TaxDiscontinueFrom = COALESCE(taxDiscontinueFrom, x.TaxDiscontinueFrom)
  WHERE FIND_IN_SET(x.ItemID, REPLACE(applyToItems, ' ', '')) AND FIND_IN_SET(x.EntityID, REPLACE(applyToEntities, ' ', ''));
END//
DELIMITER ;
