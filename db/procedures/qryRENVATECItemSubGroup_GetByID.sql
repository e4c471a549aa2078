CREATE PROCEDURE qryRENVATECItemSubGroup_GetByID(IN itemSubGroupId BIGINT)
SELECT s.* FROM ItemSubGroup s WHERE s.ItemSubGroupID = itemSubGroupId;
