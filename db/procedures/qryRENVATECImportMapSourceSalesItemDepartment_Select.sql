CREATE PROCEDURE qryRENVATECImportMapSourceSalesItemDepartment_Select(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT m.ImportMapSourceID, m.ImportEntityID, m.SourceDepartmentID, m.SalesItemDeptID FROM ImportMapSourceSalesItemDepartment m
WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID ORDER BY m.SourceDepartmentID;
