CREATE PROCEDURE qryRENVATECItemGroup_GetByGroup(IN itemGroup VARCHAR(100))
SELECT g.* FROM ItemGroup g WHERE g.ItemGroup = itemGroup ORDER BY g.ItemGroupID;
