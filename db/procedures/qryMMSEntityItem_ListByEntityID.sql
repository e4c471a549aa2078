CREATE PROCEDURE qryMMSEntityItem_ListByEntityID(IN entityId BIGINT)
SELECT * FROM EntityItem e WHERE e.EntityID = entityId ORDER BY e.ItemID;
