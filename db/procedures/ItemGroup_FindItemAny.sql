CREATE PROCEDURE ItemGroup_FindItemAny(IN `group` VARCHAR(100))
SELECT g.* FROM ItemGroup g WHERE g.ItemGroup = `group`;
