CREATE PROCEDURE EntityDailyStockBalance_UpdateLastSentBusinessDay(IN entityId BIGINT, IN lastSentBusinessDay DATETIME)
UPDATE EntityDailyStockBalance e SET e.LastSentBusinessDay = lastSentBusinessDay WHERE e.EntityID = entityId;
