CREATE PROCEDURE qryMMSItemClass_ListAll()
SELECT c.* FROM ItemClass c ORDER BY c.ItemClass;
