CREATE PROCEDURE qryRENVATECItemSubGroup_GetBySubItemGroupGroupID(IN itemSubGroup VARCHAR(100), IN groupID BIGINT)
SELECT s.* FROM ItemSubGroup s WHERE s.ItemSubGroup = itemSubGroup AND s.GroupID = groupID ORDER BY s.ItemSubGroupID;
