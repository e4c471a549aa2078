DELIMITER //
CREATE PROCEDURE qryMMSInventory_AdjustDailyStockBalance(IN entityId BIGINT, IN itemId BIGINT, IN adjustDate DATETIME, IN adjustType INT, IN dataInitialization BOOLEAN)
BEGIN
  -- The day's closing on hand of the item (of every item of the store when none is given), from
  -- the ledger; data initialization first drops the balances from the day on.
  IF dataInitialization THEN
    DELETE FROM DailyStockBalance WHERE DailyStockBalance.EntityID = entityId AND (itemId IS NULL OR DailyStockBalance.ItemID = itemId) AND DailyStockBalance.BusinessDay >= adjustDate;
  END IF;
  REPLACE INTO DailyStockBalance (EntityID, ItemID, BusinessDay, ClosingQty)
  SELECT entityId, i.ItemID, adjustDate, SUM(i.Quantity) FROM InventoryTransaction i
  WHERE i.EntityID = entityId AND (itemId IS NULL OR i.ItemID = itemId) AND i.TransactionTime < adjustDate + INTERVAL 1 DAY
  GROUP BY i.ItemID;
  INSERT INTO EntityItemDailyStockBalance (EntityID, ItemID, LastBusinessDay)
  SELECT DISTINCT entityId, i.ItemID, adjustDate FROM InventoryTransaction i WHERE i.EntityID = entityId AND (itemId IS NULL OR i.ItemID = itemId)
  ON DUPLICATE KEY UPDATE LastBusinessDay = GREATEST(EntityItemDailyStockBalance.LastBusinessDay, VALUES(LastBusinessDay));
  IF itemId IS NULL THEN
    UPDATE EntityDailyStockBalance e SET e.LastBusinessDay = GREATEST(e.LastBusinessDay, adjustDate) WHERE e.EntityID = entityId;
  END IF;
END//
DELIMITER ;
