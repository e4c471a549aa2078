DELIMITER //
CREATE PROCEDURE qryMMSInventory_AdjustItemBalance(IN entityId BIGINT, IN itemId BIGINT, IN adjustDate DATETIME, IN adjustType INT, IN adjustCountVariance BOOLEAN)
BEGIN
  -- After a movement dated adjustDate: the variances of the later counts (when asked), then the
  -- item's daily balances from that day on.
  IF adjustCountVariance THEN
    CALL qryMMSInventory_ProcessStockCount(entityId, itemId, adjustDate, 0);
  END IF;
  UPDATE DailyStockBalance d SET d.ClosingQty = (SELECT COALESCE(SUM(i.Quantity), 0) FROM InventoryTransaction i
    WHERE i.EntityID = d.EntityID AND i.ItemID = d.ItemID AND i.TransactionTime < d.BusinessDay + INTERVAL 1 DAY)
  WHERE d.EntityID = entityId AND d.ItemID = itemId AND d.BusinessDay >= DATE(adjustDate);
END//
DELIMITER ;
