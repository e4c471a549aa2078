CREATE PROCEDURE qryRENVATECSalesItemRecipe_Delete(IN id BIGINT)
  DELETE r FROM SalesItemRecipe r WHERE r.SalesItemRecipeID = id;
