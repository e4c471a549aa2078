DELIMITER //
CREATE PROCEDURE qryMMSItemQty_UpdateFromSupplyOrderDetail(IN entityId BIGINT)
BEGIN
  -- The store's quantities on order, in inventory units, from the lines of its supply orders not yet received or cancelled.
  INSERT IGNORE INTO ItemQty (EntityID, ItemID)
  SELECT DISTINCT o.EntityID, d.ItemID FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num
  WHERE o.EntityID = entityId AND COALESCE(o.sStatus, '') NOT IN ('Received', 'Cancelled');
  UPDATE ItemQty q SET q.fOnOrder_qty = (SELECT COALESCE(SUM(d.fOrdered_qty * d.fConversionRate), 0)
    FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num
    WHERE o.EntityID = q.EntityID AND d.ItemID = q.ItemID AND COALESCE(o.sStatus, '') NOT IN ('Received', 'Cancelled'))
  WHERE q.EntityID = entityId;
END//
DELIMITER ;
