CREATE PROCEDURE qryRENVATECItemGroup_ListByItemGroup(IN itemGroup VARCHAR(100))
SELECT g.* FROM ItemGroup g WHERE g.ItemGroup = itemGroup ORDER BY g.ItemGroupID;
