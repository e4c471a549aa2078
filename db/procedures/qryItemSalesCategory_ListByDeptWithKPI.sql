CREATE PROCEDURE qryItemSalesCategory_ListByDeptWithKPI(IN deptID BIGINT)
  SELECT c.*, k.KPICategory FROM ItemSalesCategory c LEFT JOIN KPICategory k ON k.KPICategoryID = c.KPICategoryID WHERE c.SalesItemDeptID = deptID ORDER BY c.SortCode, c.ItemSalesCategory;
