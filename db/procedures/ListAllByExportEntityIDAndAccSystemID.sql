CREATE PROCEDURE ListAllByExportEntityIDAndAccSystemID(IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT m.*, d.ModifierSalesItemID AS ModifierSalesItemId, i.ItemCode AS ModifierSalesItemCode, i.Description AS ModifierSalesItemDesc
FROM EntityAccSystemSalesItemModifierMapping m LEFT JOIN EntityAccSystemSalesItemModifierMappingDetail d ON d.EntityAccSystemSalesItemModifierMappingID = m.EntityAccSystemSalesItemModifierMappingID
LEFT JOIN SalesItem i ON i.SalesItemID = d.ModifierSalesItemID
WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID ORDER BY m.EntityAccSystemSalesItemModifierMappingID, d.ModifierSalesItemID;
