CREATE PROCEDURE qryMMSEntityAccSystemInventory_GetSubGroupMapping(IN accSystem VARCHAR(50), IN exportEntityID BIGINT)
SELECT m.*, g.ItemSubGroup FROM EntityAccSystemInventoryMapping m JOIN AccSystem s ON s.AccSystemID = m.AccSystemID
JOIN AccountInventoryMapping a ON a.InventoryMappingID = m.InventoryMappingID AND a.InventoryMapping = 'SubGroup' JOIN ItemSubGroup g ON g.ItemSubGroupID = m.InventoryCategoryID
WHERE s.AccSystem = accSystem AND m.ExportEntityID = exportEntityID ORDER BY g.ItemSubGroup;
