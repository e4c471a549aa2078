CREATE PROCEDURE qryMMSItem_ListByEntityForDDL(IN entityID BIGINT)
SELECT i.ItemID, i.ItemCode, i.Description FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID WHERE e.EntityID = entityID AND e.InUse ORDER BY i.Description;
