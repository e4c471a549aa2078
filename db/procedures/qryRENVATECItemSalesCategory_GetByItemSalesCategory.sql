CREATE PROCEDURE qryRENVATECItemSalesCategory_GetByItemSalesCategory(IN itemSalesCategory VARCHAR(50))
  SELECT c.* FROM ItemSalesCategory c WHERE c.ItemSalesCategory = itemSalesCategory;
