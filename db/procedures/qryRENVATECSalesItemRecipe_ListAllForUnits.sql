CREATE PROCEDURE qryRENVATECSalesItemRecipe_ListAllForUnits()
SELECT r.SalesItemRecipeID, r.SalesItemID, s.ItemCode, s.Description, r.`Type`, r.TypeID, r.TypeDescription, r.SalesUnit, r.SalesUnitAmount FROM SalesItemRecipe r JOIN SalesItem s ON s.SalesItemID = r.SalesItemID ORDER BY s.ItemCode, r.SalesItemRecipeID;
