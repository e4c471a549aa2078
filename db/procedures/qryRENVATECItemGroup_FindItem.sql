CREATE PROCEDURE qryRENVATECItemGroup_FindItem(IN id BIGINT, IN `group` VARCHAR(100))
-- Another group of the name: the one given is left out.
SELECT g.* FROM ItemGroup g WHERE g.ItemGroup = `group` AND g.ItemGroupID <> id;
