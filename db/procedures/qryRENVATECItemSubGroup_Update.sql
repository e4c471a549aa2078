CREATE PROCEDURE qryRENVATECItemSubGroup_Update(IN itemSubGroupID BIGINT, IN itemSubGroup VARCHAR(100), IN description VARCHAR(255), IN groupID BIGINT)
UPDATE ItemSubGroup s SET s.ItemSubGroup = itemSubGroup, s.Description = description, s.GroupID = groupID WHERE s.ItemSubGroupID = itemSubGroupID;
