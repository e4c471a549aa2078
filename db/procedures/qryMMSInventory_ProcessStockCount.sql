DELIMITER //
CREATE PROCEDURE qryMMSInventory_ProcessStockCount(IN entityId BIGINT, IN itemId BIGINT, IN adjustDate DATETIME, IN processType INT)
BEGIN
  -- Each count from adjustDate on, in time order: its variance is the counted quantity less the
  -- on hand that the ledger gives before it (every earlier row, earlier counts' variances included).
  DECLARE done BOOLEAN DEFAULT FALSE;
  DECLARE countId BIGINT;
  DECLARE countTime DATETIME;
  DECLARE onHand DOUBLE;
  DECLARE counts CURSOR FOR SELECT c.InventoryTransactionID, c.TransactionTime FROM InventoryTransaction c
    WHERE c.EntityID = entityId AND c.ItemID = itemId AND c.TransactionType = 'StockCount' AND c.TransactionTime >= adjustDate
    ORDER BY c.TransactionTime, c.InventoryTransactionID;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET done = TRUE;
  OPEN counts;
  next_count: LOOP
    FETCH counts INTO countId, countTime;
    IF done THEN LEAVE next_count; END IF;
    SELECT COALESCE(SUM(p.Quantity), 0) INTO onHand FROM InventoryTransaction p
    WHERE p.EntityID = entityId AND p.ItemID = itemId
      AND (p.TransactionTime < countTime OR (p.TransactionTime = countTime AND p.InventoryTransactionID < countId));
    UPDATE InventoryTransaction c SET c.Quantity = c.InventoryQty - onHand, c.Cost = (c.InventoryQty - onHand) * COALESCE(c.UnitCost, 0)
    WHERE c.InventoryTransactionID = countId;
  END LOOP;
  CLOSE counts;
END//
DELIMITER ;
