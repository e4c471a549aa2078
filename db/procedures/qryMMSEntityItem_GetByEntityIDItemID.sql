CREATE PROCEDURE qryMMSEntityItem_GetByEntityIDItemID(IN entityId BIGINT, IN itemId BIGINT)
SELECT * FROM EntityItem e WHERE e.EntityID = entityId AND e.ItemID = itemId;
