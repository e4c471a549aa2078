CREATE PROCEDURE qryMMSEntityAccSystemInventoryMapping_Delete(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN inventoryMappingID BIGINT, IN inventoryCategoryID BIGINT)
DELETE m FROM EntityAccSystemInventoryMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.InventoryMappingID = inventoryMappingID AND m.InventoryCategoryID = inventoryCategoryID;
