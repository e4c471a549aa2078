CREATE PROCEDURE qryMMSItem_MultiStoreSetup_ListByEntityIDItemID(IN entityID BIGINT, IN itemID BIGINT)
-- The item's settings at the store (0: at every store that has it), for the multi-store setup.
SELECT e.*, i.ItemCode, i.Description FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.ItemID = itemID AND (entityID = 0 OR e.EntityID = entityID)
ORDER BY e.EntityID;
