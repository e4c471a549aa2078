CREATE PROCEDURE qryMMSItemClass_GetByItemClassID(IN itemClassID BIGINT)
SELECT c.* FROM ItemClass c WHERE c.ItemClassID = itemClassID;
