CREATE PROCEDURE ListByExportEntityIDAndAccSystemIDAndSalesItemId(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN salesItemId BIGINT)
SELECT m.*, d.ModifierSalesItemID AS ModifierSalesItemId, i.ItemCode AS ModifierSalesItemCode, i.Description AS ModifierSalesItemDesc
FROM EntityAccSystemSalesItemModifierMapping m LEFT JOIN EntityAccSystemSalesItemModifierMappingDetail d ON d.EntityAccSystemSalesItemModifierMappingID = m.EntityAccSystemSalesItemModifierMappingID
LEFT JOIN SalesItem i ON i.SalesItemID = d.ModifierSalesItemID
WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.SalesItemID = salesItemId ORDER BY m.EntityAccSystemSalesItemModifierMappingID, d.ModifierSalesItemID;
