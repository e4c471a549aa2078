-- the recipe lines that use the inventory item, with their sales items
CREATE PROCEDURE qryRENVATECSalesItemRecipe_ListByItemID(IN itemID BIGINT)
  SELECT r.SalesItemRecipeID, r.SalesItemID, r.`Type`, r.TypeID, r.TypeDescription, r.PerformVarianceAnalysis, r.SalesUnit, r.SalesUnitAmount, r.SalesUnitCost, r.SalesPrice, r.Classification, r.WastePercent, r.ZoneID, r.ServiceTypeID, s.ItemCode, s.Description FROM SalesItemRecipe r JOIN SalesItem s ON s.SalesItemID = r.SalesItemID
  WHERE r.`Type` = 'Item' AND r.TypeID = itemID ORDER BY s.Description, r.SalesItemRecipeID;
