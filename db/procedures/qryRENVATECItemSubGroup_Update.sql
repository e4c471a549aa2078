CREATE PROCEDURE qryRENVATECItemSubGroup_Update(IN itemSubGroupID BIGINT, IN itemSubGroup VARCHAR(100), IN description VARCHAR(255))
UPDATE ItemSubGroup s SET s.ItemSubGroup = itemSubGroup, s.Description = description WHERE s.ItemSubGroupID = itemSubGroupID;
