CREATE PROCEDURE qryRENVATECItemGroup_GetByID(IN itemGroupId BIGINT)
SELECT g.* FROM ItemGroup g WHERE g.ItemGroupID = itemGroupId;
