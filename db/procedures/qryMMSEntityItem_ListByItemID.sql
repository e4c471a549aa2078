CREATE PROCEDURE qryMMSEntityItem_ListByItemID(IN itemId BIGINT)
SELECT * FROM EntityItem e WHERE e.ItemID = itemId ORDER BY e.EntityID;
