CREATE PROCEDURE qryRENVATECSalesItemDept_Insert(IN salesItemDept VARCHAR(50), IN salesItemDeptDescription VARCHAR(255))
  INSERT INTO SalesItemDept (SalesItemDept, Description) VALUES (salesItemDept, salesItemDeptDescription);
