CREATE PROCEDURE qryMMSItemClass_FindItem(IN itemClassID BIGINT, IN itemClass VARCHAR(100))
-- Another class of the name: the one given is left out.
SELECT c.* FROM ItemClass c WHERE c.ItemClass = itemClass AND c.ItemClassID <> itemClassID;
