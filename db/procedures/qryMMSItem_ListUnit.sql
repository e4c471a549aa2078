CREATE PROCEDURE qryMMSItem_ListUnit(IN itemID BIGINT)
-- The item's units: inventory, purchase, sales and stocktake units.
SELECT i.ItemID, i.InventoryUnit, i.PurchaseUnit, i.SalesUnit, i.StocktakeUnit1, i.StocktakeUnit2, i.StocktakeUnit4 FROM Item i WHERE i.ItemID = itemID;
