CREATE PROCEDURE qryRENVATECItemGroup_Insert(IN itemGroup VARCHAR(100), IN description VARCHAR(255), IN itemGroupID BIGINT)
-- A group id of 0 (a new group) takes the next id.
INSERT INTO ItemGroup (ItemGroupID, ItemGroup, Description) VALUES (NULLIF(itemGroupID, 0), itemGroup, description);
