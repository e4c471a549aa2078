CREATE PROCEDURE qryItemSalesCategory_ListAllWithKPI()
  SELECT c.*, k.KPICategory FROM ItemSalesCategory c LEFT JOIN KPICategory k ON k.KPICategoryID = c.KPICategoryID ORDER BY c.SortCode, c.ItemSalesCategory;
