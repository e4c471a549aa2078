CREATE PROCEDURE qryRENVATECItemSubGroup_Insert(IN itemSubGroup VARCHAR(100), IN description VARCHAR(255), IN itemSubGroupID BIGINT, IN groupID BIGINT)
INSERT INTO ItemSubGroup (ItemSubGroupID, ItemSubGroup, Description, GroupID) VALUES (NULLIF(itemSubGroupID, 0), itemSubGroup, description, groupID);
