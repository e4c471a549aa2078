CREATE PROCEDURE qryRENVATECItemGroup_ListAll_Exclude()
-- The item groups, leaving out those that hold no item
SELECT g.* FROM ItemGroup g WHERE EXISTS (SELECT 1 FROM Item i WHERE i.ItemGroupID = g.ItemGroupID) ORDER BY g.ItemGroup;
