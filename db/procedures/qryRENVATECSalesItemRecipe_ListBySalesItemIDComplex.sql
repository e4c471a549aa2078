-- the sales item's recipe lines with the code, description and unit of each ingredient (item or class)
CREATE PROCEDURE qryRENVATECSalesItemRecipe_ListBySalesItemIDComplex(IN salesItemID BIGINT)
  SELECT r.SalesItemRecipeID, r.SalesItemID, r.`Type`, r.TypeID, r.TypeDescription, r.PerformVarianceAnalysis, r.SalesUnit, r.SalesUnitAmount, r.SalesUnitCost, r.SalesPrice, r.Classification, r.WastePercent, r.ZoneID, r.ServiceTypeID, COALESCE(i.ItemCode, c.ItemClass) AS ItemCode, COALESCE(i.Description, c.Description) AS Description, COALESCE(i.InventoryUnit, c.InventoryUnit) AS InventoryUnit
  FROM SalesItemRecipe r LEFT JOIN Item i ON r.`Type` = 'Item' AND i.ItemID = r.TypeID LEFT JOIN ItemClass c ON r.`Type` = 'Class' AND c.ItemClassID = r.TypeID
  WHERE r.SalesItemID = salesItemID ORDER BY r.SalesItemRecipeID;
