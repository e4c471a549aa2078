CREATE PROCEDURE qryMMSItem_ListForGroupingByItemGroup(IN userID BIGINT)
-- Items in use at any store of the user, by item group
SELECT g.ItemGroupID, g.ItemGroup, i.ItemID, i.ItemCode, i.Description FROM Item i JOIN ItemGroup g ON g.ItemGroupID = i.ItemGroupID
WHERE EXISTS (SELECT 1 FROM EntityUser u JOIN EntityItem ei ON ei.EntityID = u.EntityID WHERE u.UserID = userID AND ei.ItemID = i.ItemID AND ei.InUse)
ORDER BY g.ItemGroup, i.Description, i.ItemID;
