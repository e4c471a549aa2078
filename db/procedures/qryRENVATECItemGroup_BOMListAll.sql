CREATE PROCEDURE qryRENVATECItemGroup_BOMListAll()
-- The groups that hold BOMs.
SELECT g.* FROM ItemGroup g WHERE EXISTS (SELECT 1 FROM Item i WHERE i.ItemGroupID = g.ItemGroupID AND i.ItemType = 'BOM')
ORDER BY g.ItemGroup;
