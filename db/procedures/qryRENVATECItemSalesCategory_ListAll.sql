CREATE PROCEDURE qryRENVATECItemSalesCategory_ListAll()
  SELECT c.* FROM ItemSalesCategory c ORDER BY c.SortCode, c.ItemSalesCategory;
