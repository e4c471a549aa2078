CREATE PROCEDURE qryRENVATECSalesItemDept_Update(IN salesItemDeptID BIGINT, IN salesItemDept VARCHAR(50), IN salesItemDeptDescription VARCHAR(255))
  UPDATE SalesItemDept d SET d.SalesItemDept = salesItemDept, d.Description = salesItemDeptDescription WHERE d.SalesItemDeptID = salesItemDeptID;
