CREATE PROCEDURE ItemGroup_ListForMultiSelector()
SELECT g.ItemGroupID AS ID, g.ItemGroup AS Name, g.ItemGroupID, g.ItemGroup FROM ItemGroup g ORDER BY g.ItemGroup;
