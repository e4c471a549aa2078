CREATE PROCEDURE qryRENVATECItemGroup_ListAvailableAcrossEntities(IN fromEntityID BIGINT, IN toEntityID BIGINT)
-- The groups that hold items in use at both stores (what one store can transfer to the other).
SELECT g.* FROM ItemGroup g WHERE EXISTS (SELECT 1 FROM Item i JOIN EntityItem f ON f.ItemID = i.ItemID JOIN EntityItem t ON t.ItemID = i.ItemID
  WHERE i.ItemGroupID = g.ItemGroupID AND f.EntityID = fromEntityID AND f.InUse AND t.EntityID = toEntityID AND t.InUse)
ORDER BY g.ItemGroup;
