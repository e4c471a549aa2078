CREATE PROCEDURE EntityItemDailyStockBalance_UpdateLastSentCorrectionBusinessDay(IN entityID BIGINT, IN itemID BIGINT, IN calendarDay DATETIME)
UPDATE EntityItemDailyStockBalance i SET i.LastSentCorrectionBusinessDay = calendarDay WHERE i.EntityID = entityID AND i.ItemID = itemID;
