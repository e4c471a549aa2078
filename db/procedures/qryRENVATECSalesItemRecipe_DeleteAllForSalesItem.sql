CREATE PROCEDURE qryRENVATECSalesItemRecipe_DeleteAllForSalesItem(IN salesItemID BIGINT)
  DELETE r FROM SalesItemRecipe r WHERE r.SalesItemID = salesItemID;
