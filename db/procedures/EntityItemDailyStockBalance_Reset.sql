DELIMITER //
CREATE PROCEDURE EntityItemDailyStockBalance_Reset(IN entityId BIGINT, IN reprocessFromDay DATETIME)
BEGIN
  -- The store's item balances after the day are dropped, to be built again.
  DELETE FROM DailyStockBalance WHERE DailyStockBalance.EntityID = entityId AND DailyStockBalance.BusinessDay > reprocessFromDay;
  UPDATE EntityItemDailyStockBalance i SET i.LastBusinessDay = LEAST(i.LastBusinessDay, reprocessFromDay), i.LastSentCorrectionBusinessDay = LEAST(i.LastSentCorrectionBusinessDay, reprocessFromDay)
  WHERE i.EntityID = entityId;
END//
DELIMITER ;
