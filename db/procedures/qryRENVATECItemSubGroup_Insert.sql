CREATE PROCEDURE qryRENVATECItemSubGroup_Insert(IN itemSubGroup VARCHAR(100), IN description VARCHAR(255), IN itemSubGroupID BIGINT)
INSERT INTO ItemSubGroup (ItemSubGroupID, ItemSubGroup, Description) VALUES (NULLIF(itemSubGroupID, 0), itemSubGroup, description);
