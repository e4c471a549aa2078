CREATE PROCEDURE qryMMSEntityAccSystemInventoryMappings_ListByExportEntityIDAndAccSystemIDAndInventoryMappingID(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN inventoryMappingID BIGINT, IN itemGroupID BIGINT)
SELECT m.* FROM EntityAccSystemInventoryMapping m
WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.InventoryMappingID = inventoryMappingID
  AND (itemGroupID IS NULL OR itemGroupID <= 0 OR m.InventoryCategoryID IN (SELECT g.ItemSubGroupID FROM ItemSubGroup g WHERE g.GroupID = itemGroupID))
ORDER BY m.InventoryCategoryID;
