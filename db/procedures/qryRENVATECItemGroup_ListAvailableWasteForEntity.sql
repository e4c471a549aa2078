CREATE PROCEDURE qryRENVATECItemGroup_ListAvailableWasteForEntity(IN entityID BIGINT)
-- The groups that hold items the store has in use and wastes.
SELECT g.* FROM ItemGroup g WHERE EXISTS (SELECT 1 FROM Item i JOIN EntityItem e ON e.ItemID = i.ItemID WHERE i.ItemGroupID = g.ItemGroupID AND e.EntityID = entityID AND e.InUse AND e.Waste)
ORDER BY g.ItemGroup;
