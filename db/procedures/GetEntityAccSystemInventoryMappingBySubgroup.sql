CREATE PROCEDURE GetEntityAccSystemInventoryMappingBySubgroup()
SELECT m.*, g.ItemSubGroup FROM EntityAccSystemInventoryMapping m
JOIN AccountInventoryMapping a ON a.InventoryMappingID = m.InventoryMappingID AND a.InventoryMapping = 'SubGroup' JOIN ItemSubGroup g ON g.ItemSubGroupID = m.InventoryCategoryID
ORDER BY m.ExportEntityID, m.AccSystemID, g.ItemSubGroup;
