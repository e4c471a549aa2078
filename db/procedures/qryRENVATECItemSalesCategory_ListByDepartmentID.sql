CREATE PROCEDURE qryRENVATECItemSalesCategory_ListByDepartmentID(IN deptId INT)
SELECT * FROM ItemSalesCategory WHERE ItemSalesCategory.SalesItemDeptID = deptId ORDER BY SortCode, ItemSalesCategory;
