CREATE PROCEDURE qryMMSEntityItem_UpdateAverageCost(IN entityId BIGINT, IN itemId BIGINT, IN averageCost DECIMAL(19,4))
UPDATE EntityItem e SET e.AverageCost = averageCost WHERE e.EntityID = entityId AND e.ItemID = itemId;
