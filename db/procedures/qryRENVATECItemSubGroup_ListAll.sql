CREATE PROCEDURE qryRENVATECItemSubGroup_ListAll()
SELECT s.* FROM ItemSubGroup s ORDER BY s.ItemSubGroup;
