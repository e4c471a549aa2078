CREATE PROCEDURE EntityDailyStockBalance_UpdateLastBusinessDay(IN entityId BIGINT, IN lastBusinessDay DATETIME)
UPDATE EntityDailyStockBalance e SET e.LastBusinessDay = lastBusinessDay WHERE e.EntityID = entityId;
