CREATE PROCEDURE qryMMSItemClass_GetByItemClass(IN itemClass VARCHAR(100))
SELECT c.* FROM ItemClass c WHERE c.ItemClass = itemClass ORDER BY c.ItemClassID;
