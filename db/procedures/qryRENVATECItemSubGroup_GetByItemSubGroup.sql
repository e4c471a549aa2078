CREATE PROCEDURE qryRENVATECItemSubGroup_GetByItemSubGroup(IN itemSubGroup VARCHAR(100))
SELECT s.* FROM ItemSubGroup s WHERE s.ItemSubGroup = itemSubGroup ORDER BY s.ItemSubGroupID;
