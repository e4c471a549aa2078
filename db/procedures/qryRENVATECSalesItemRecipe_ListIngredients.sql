CREATE PROCEDURE qryRENVATECSalesItemRecipe_ListIngredients(IN id BIGINT)
SELECT r.SalesItemRecipeID, r.SalesItemID, r.`Type`, r.TypeID, r.TypeDescription, r.PerformVarianceAnalysis, r.SalesUnit, r.SalesUnitAmount, r.SalesUnitCost, r.SalesPrice, r.Classification, r.WastePercent, r.ZoneID, r.ServiceTypeID
FROM SalesItemRecipe r WHERE r.SalesItemID = id ORDER BY r.SalesItemRecipeID;
