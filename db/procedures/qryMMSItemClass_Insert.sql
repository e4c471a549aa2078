CREATE PROCEDURE qryMMSItemClass_Insert(IN itemClass VARCHAR(100), IN description VARCHAR(255), IN itemSalesUnit VARCHAR(20), IN salesUnit VARCHAR(20), IN inventoryUnit VARCHAR(20), IN conversionRate DOUBLE, IN inventoryUnitCost DOUBLE, IN stocktakeGroupID BIGINT)
INSERT INTO ItemClass (ItemClass, Description, ItemSalesUnit, SalesUnit, InventoryUnit, ConversionRate, InventoryUnitCost, StocktakeGroupID)
VALUES (itemClass, description, itemSalesUnit, salesUnit, inventoryUnit, conversionRate, inventoryUnitCost, stocktakeGroupID);
