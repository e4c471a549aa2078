CREATE PROCEDURE qryRENVATECItemGroup_Update(IN itemGroupID BIGINT, IN itemGroup VARCHAR(100), IN description VARCHAR(255))
UPDATE ItemGroup g SET g.ItemGroup = itemGroup, g.Description = description WHERE g.ItemGroupID = itemGroupID;
