CREATE PROCEDURE EntityDailyStockBalance_Update(IN entityID BIGINT, IN lastBusinessDay DATETIME, IN lastSentBusinessDay DATETIME, IN blockedUntilBusinessDay DATETIME)
UPDATE EntityDailyStockBalance e SET e.LastBusinessDay = lastBusinessDay, e.LastSentBusinessDay = lastSentBusinessDay, e.BlockedUntilBusinessDay = blockedUntilBusinessDay
WHERE e.EntityID = entityID;
