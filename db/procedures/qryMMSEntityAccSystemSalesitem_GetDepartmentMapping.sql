CREATE PROCEDURE qryMMSEntityAccSystemSalesitem_GetDepartmentMapping(IN accSystem VARCHAR(50), IN exportEntityID BIGINT)
SELECT m.*, d.SalesItemDept FROM EntityAccSystemSalesItemMapping m JOIN AccSystem s ON s.AccSystemID = m.AccSystemID
JOIN AccountSalesItemMapping a ON a.SalesItemMappingID = m.SalesItemMappingID AND a.SalesItemMapping = 'Department' JOIN SalesItemDept d ON d.SalesItemDeptID = m.SalesItemCategoryID
WHERE s.AccSystem = accSystem AND m.ExportEntityID = exportEntityID ORDER BY d.SalesItemDept;
