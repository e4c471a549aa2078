CREATE PROCEDURE qryMMSItemBOM_ListByGroupIDAndUpdateMethod(IN groupID BIGINT, IN inventoryUpdateMethod VARCHAR(20))
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i
WHERE i.ItemGroupID = groupID AND i.ItemType = 'BOM' AND i.InventoryUpdateMethod = inventoryUpdateMethod ORDER BY i.Description;
