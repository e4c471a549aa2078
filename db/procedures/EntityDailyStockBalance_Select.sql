CREATE PROCEDURE EntityDailyStockBalance_Select(IN entityId BIGINT)
SELECT * FROM EntityDailyStockBalance e WHERE e.EntityID = entityId;
