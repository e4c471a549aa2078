CREATE PROCEDURE qryMMSItem_SetDefaults(IN itemID BIGINT)
-- The item's default store settings from its own units and cost, where it has none yet
INSERT IGNORE INTO ItemDefaultStoreSettings (ItemID, InventoryUnitCost, PurchaseUnit, StocktakeUnit1, StocktakeUnit2, StocktakeUnit4, EasyOrderFlag, CountType, TaxableFlag, InUse, UpdateEntityItem)
SELECT i.ItemID, i.InventoryUnitCost, i.PurchaseUnit, i.StocktakeUnit1, i.StocktakeUnit2, i.StocktakeUnit4, i.EasyOrderFlag, i.CountType, i.TaxableFlag, FALSE, FALSE
FROM Item i WHERE i.ItemID = itemID;
