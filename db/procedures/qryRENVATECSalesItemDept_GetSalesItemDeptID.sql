-- the department's ID, 0 when no department bears the code
CREATE PROCEDURE qryRENVATECSalesItemDept_GetSalesItemDeptID(IN salesItemDept VARCHAR(50))
  SELECT IFNULL(MIN(d.SalesItemDeptID), 0) FROM SalesItemDept d WHERE d.SalesItemDept = salesItemDept;
