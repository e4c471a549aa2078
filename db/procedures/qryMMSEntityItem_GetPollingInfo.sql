CREATE PROCEDURE qryMMSEntityItem_GetPollingInfo(IN entityId BIGINT, IN itemIdList TEXT)
SELECT * FROM EntityItem e WHERE e.EntityID = entityId AND FIND_IN_SET(e.ItemID, itemIdList) ORDER BY e.ItemID;
