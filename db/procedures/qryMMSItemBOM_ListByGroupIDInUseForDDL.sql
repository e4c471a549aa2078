CREATE PROCEDURE qryMMSItemBOM_ListByGroupIDInUseForDDL(IN entityId BIGINT, IN groupId BIGINT)
SELECT i.ItemID, i.ItemCode, i.Description FROM Item i JOIN EntityItem e ON e.ItemID = i.ItemID
WHERE e.EntityID = entityId AND e.InUse AND i.ItemGroupID = groupId AND i.ItemType = 'BOM' ORDER BY i.Description;
