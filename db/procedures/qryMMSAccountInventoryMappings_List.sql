CREATE PROCEDURE qryMMSAccountInventoryMappings_List()
SELECT m.InventoryMappingID, m.InventoryMapping FROM AccountInventoryMapping m ORDER BY m.InventoryMappingID;
