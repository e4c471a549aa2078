CREATE PROCEDURE qryMMSItem_ListAllUnits()
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, i.PurchaseUnit, i.SalesUnit, i.StocktakeUnit1, i.StocktakeUnit2, i.StocktakeUnit4 FROM Item i ORDER BY i.ItemCode;
