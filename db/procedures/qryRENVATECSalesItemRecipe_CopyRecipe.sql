-- the sales item copied to takes the lines of the other's recipe (its own kept)
CREATE PROCEDURE qryRENVATECSalesItemRecipe_CopyRecipe(IN copyFromSalesItemID BIGINT, IN copyToSaleSItemID BIGINT)
  INSERT INTO SalesItemRecipe (SalesItemID, `Type`, TypeID, TypeDescription, PerformVarianceAnalysis, SalesUnit, SalesUnitAmount, SalesUnitCost, SalesPrice, Classification, WastePercent, ZoneID, ServiceTypeID)
  SELECT copyToSaleSItemID, r.`Type`, r.TypeID, r.TypeDescription, r.PerformVarianceAnalysis, r.SalesUnit, r.SalesUnitAmount, r.SalesUnitCost, r.SalesPrice, r.Classification, r.WastePercent, r.ZoneID, r.ServiceTypeID
  FROM SalesItemRecipe r WHERE r.SalesItemID = copyFromSalesItemID ORDER BY r.SalesItemRecipeID;
