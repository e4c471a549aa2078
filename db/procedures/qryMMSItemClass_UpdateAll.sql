CREATE PROCEDURE qryMMSItemClass_UpdateAll(IN itemClassID BIGINT, IN itemClass VARCHAR(100), IN description VARCHAR(255), IN itemSalesUnit VARCHAR(20), IN salesUnit VARCHAR(20), IN inventoryUnit VARCHAR(20), IN conversionRate DOUBLE, IN inventoryUnitCost DOUBLE, IN kPIItemClassID BIGINT, IN itemID BIGINT, IN stocktakeGroupID BIGINT)
UPDATE ItemClass c SET c.ItemClass = itemClass, c.Description = description, c.ItemSalesUnit = itemSalesUnit, c.SalesUnit = salesUnit, c.InventoryUnit = inventoryUnit,
  c.ConversionRate = conversionRate, c.InventoryUnitCost = inventoryUnitCost, c.KPIItemClassID = kPIItemClassID, c.ItemID = itemID, c.StocktakeGroupID = stocktakeGroupID
WHERE c.ItemClassID = itemClassID;
