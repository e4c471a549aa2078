CREATE PROCEDURE qryMMSEntityAccSystemInventory_GetGroupMapping(IN accSystem VARCHAR(50), IN exportEntityID BIGINT)
SELECT m.*, g.ItemGroup FROM EntityAccSystemInventoryMapping m JOIN AccSystem s ON s.AccSystemID = m.AccSystemID
JOIN AccountInventoryMapping a ON a.InventoryMappingID = m.InventoryMappingID AND a.InventoryMapping = 'Group' JOIN ItemGroup g ON g.ItemGroupID = m.InventoryCategoryID
WHERE s.AccSystem = accSystem AND m.ExportEntityID = exportEntityID ORDER BY g.ItemGroup;
