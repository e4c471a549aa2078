CREATE PROCEDURE qryRENVATECItemSubGroup_CheckExists(IN itemSubGroup VARCHAR(100), IN excludeItemSubGroupID BIGINT)
SELECT COUNT(*) FROM ItemSubGroup s WHERE s.ItemSubGroup = itemSubGroup AND s.ItemSubGroupID <> excludeItemSubGroupID;
