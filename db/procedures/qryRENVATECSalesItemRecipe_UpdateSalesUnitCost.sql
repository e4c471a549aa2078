CREATE PROCEDURE qryRENVATECSalesItemRecipe_UpdateSalesUnitCost(IN salesItemRecipeID BIGINT, IN salesunitcost DOUBLE)
  UPDATE SalesItemRecipe r SET r.SalesUnitCost = salesunitcost WHERE r.SalesItemRecipeID = salesItemRecipeID;
