CREATE PROCEDURE qryRENVATECSalesItemDept_ListAll()
  SELECT d.SalesItemDeptID, d.SalesItemDept, d.Description, d.ApplyGST, d.SortCode, d.Status FROM SalesItemDept d ORDER BY d.SalesItemDept, d.SalesItemDeptID;
