CREATE PROCEDURE qryRENVATECItemGroup_ListAll()
SELECT g.* FROM ItemGroup g ORDER BY g.ItemGroup;
