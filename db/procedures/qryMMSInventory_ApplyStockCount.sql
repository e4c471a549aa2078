DELIMITER //
CREATE PROCEDURE qryMMSInventory_ApplyStockCount(IN transactionStockCountLocationID BIGINT)
BEGIN
  -- Each item counted (ready to apply) is posted as its count, summed over its locations, at the
  -- count time, and its variance worked out; items not counted are skipped.
  DECLARE done BOOLEAN DEFAULT FALSE;
  DECLARE countEntity BIGINT;
  DECLARE countItem BIGINT;
  DECLARE countTime DATETIME;
  DECLARE items CURSOR FOR SELECT l.EntityID, d.ItemID, COALESCE(MAX(d.CountTime), l.ApplyDate)
    FROM TransactionStockCountLocation l JOIN TransactionStockCountLocationDetail d ON d.TransactionStockCountLocationID = l.TransactionStockCountLocationID
    WHERE l.TransactionStockCountLocationID = transactionStockCountLocationID AND d.Apply
    GROUP BY l.EntityID, d.ItemID, l.ApplyDate HAVING MIN(d.ReadyToApply) = 1;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET done = TRUE;
  INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, InventoryQty)
  SELECT l.EntityID, d.ItemID, COALESCE(MAX(d.CountTime), l.ApplyDate), 'StockCount', SUM(d.StockCount)
  FROM TransactionStockCountLocation l JOIN TransactionStockCountLocationDetail d ON d.TransactionStockCountLocationID = l.TransactionStockCountLocationID
  WHERE l.TransactionStockCountLocationID = transactionStockCountLocationID AND d.Apply
  GROUP BY l.EntityID, d.ItemID, l.ApplyDate HAVING MIN(d.ReadyToApply) = 1;
  OPEN items;
  next_item: LOOP
    FETCH items INTO countEntity, countItem, countTime;
    IF done THEN LEAVE next_item; END IF;
    CALL qryMMSInventory_ProcessStockCount(countEntity, countItem, countTime, 0);
  END LOOP;
  CLOSE items;
  UPDATE TransactionStockCountLocation l SET l.Status = 'Applied' WHERE l.TransactionStockCountLocationID = transactionStockCountLocationID;
  SELECT COUNT(DISTINCT CASE WHEN NOT d.ReadyToApply THEN d.ItemID END) AS CountSkipped,
         COUNT(DISTINCT d.ItemID) - COUNT(DISTINCT CASE WHEN NOT d.ReadyToApply THEN d.ItemID END) AS CountComplete
  FROM TransactionStockCountLocationDetail d WHERE d.TransactionStockCountLocationID = transactionStockCountLocationID AND d.Apply;
END//
DELIMITER ;
