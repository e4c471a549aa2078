CREATE PROCEDURE qryMMSEntityItem_ListCountTypeByMultiItemIds(IN entityId BIGINT, IN itemIdList TEXT)
SELECT e.EntityID, e.ItemID, e.PerformStockCount, e.CountTypeDefault, e.CountTypeSpecific FROM EntityItem e
WHERE e.EntityID = entityId AND FIND_IN_SET(e.ItemID, itemIdList) ORDER BY e.ItemID;
