CREATE PROCEDURE qryMMSSalesItemDept_UpdateAll(IN salesItemDeptID BIGINT, IN salesItemDept VARCHAR(50), IN description VARCHAR(255), IN applyGST BOOLEAN, IN sortCode INT, IN status INT)
UPDATE SalesItemDept SET SalesItemDept.SalesItemDept = salesItemDept, SalesItemDept.Description = description, SalesItemDept.ApplyGST = applyGST, SalesItemDept.SortCode = sortCode, SalesItemDept.Status = status
WHERE SalesItemDept.SalesItemDeptID = salesItemDeptID;
