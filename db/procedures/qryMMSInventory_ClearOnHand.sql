DELIMITER //
CREATE PROCEDURE qryMMSInventory_ClearOnHand(IN entityId BIGINT, IN applyDate DATETIME, IN transactionStockCountId BIGINT, IN userName VARCHAR(100), IN reason VARCHAR(255), IN itemId BIGINT)
BEGIN
  -- A count of zero at applyDate for the item (every item the store has stock records of when none is given).
  DECLARE done BOOLEAN DEFAULT FALSE;
  DECLARE clearItem BIGINT;
  DECLARE items CURSOR FOR SELECT DISTINCT i.ItemID FROM InventoryTransaction i WHERE i.EntityID = entityId AND (itemId IS NULL OR i.ItemID = itemId);
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET done = TRUE;
  OPEN items;
  next_item: LOOP
    FETCH items INTO clearItem;
    IF done THEN LEAVE next_item; END IF;
    INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, InventoryQty, AuthorisedBy, Reason)
    VALUES (entityId, clearItem, applyDate, 'StockCount', 0, userName, reason);
    CALL qryMMSInventory_ProcessStockCount(entityId, clearItem, applyDate, 0);
  END LOOP;
  CLOSE items;
END//
DELIMITER ;
