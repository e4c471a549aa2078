CREATE PROCEDURE ItemClass_DeleteItem(IN itemClassID BIGINT)
DELETE FROM ItemClass WHERE ItemClass.ItemClassID = itemClassID;
