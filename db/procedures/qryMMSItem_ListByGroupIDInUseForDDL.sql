CREATE PROCEDURE qryMMSItem_ListByGroupIDInUseForDDL(IN entityID BIGINT, IN groupID BIGINT, IN isWastable BOOLEAN, IN canSample BOOLEAN)
-- The group's items in use at the store; only those it wastes or samples when asked.
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.EntityID = entityID AND e.InUse AND i.ItemGroupID = groupID AND (NOT isWastable OR e.Waste) AND (NOT canSample OR e.CanSample)
ORDER BY i.Description;
