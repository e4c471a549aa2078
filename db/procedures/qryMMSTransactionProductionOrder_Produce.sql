DELIMITER //
CREATE PROCEDURE qryMMSTransactionProductionOrder_Produce(IN transactionProductionOrderId BIGINT, IN fullName VARCHAR(100), IN applyDate DATETIME, IN entityId BIGINT)
BEGIN
  -- The open production order is produced at the store on the date: its item comes into the stock ledger and its BOM components go out (per the BOM's yield quantity), as 'Production'
  INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity, AuthorisedBy)
  SELECT entityId, p.ItemID, applyDate, 'Production', p.Quantity, fullName FROM TransactionProductionOrder p
  WHERE p.TransactionProductionOrderID = transactionProductionOrderId AND p.Status = 'Open'
  UNION ALL
  SELECT entityId, b.ItemID, applyDate, 'Production', -p.Quantity * b.InventoryUnitAmount / COALESCE(NULLIF(i.BOMQty, 0), 1), fullName
  FROM TransactionProductionOrder p JOIN ItemBOM b ON b.BOMID = p.ItemID JOIN Item i ON i.ItemID = p.ItemID
  WHERE p.TransactionProductionOrderID = transactionProductionOrderId AND p.Status = 'Open';
  UPDATE TransactionProductionOrder p SET p.Status = 'Produced', p.ProducedDate = applyDate, p.ProducedBy = fullName
  WHERE p.TransactionProductionOrderID = transactionProductionOrderId AND p.Status = 'Open';
END//
DELIMITER ;
