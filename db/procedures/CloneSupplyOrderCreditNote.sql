DELIMITER //
CREATE PROCEDURE CloneSupplyOrderCreditNote(IN id BIGINT, IN newId BIGINT)
BEGIN
  -- The order's (latest) credit note copied onto the new order; the copy's id, 0 when the order has none.
  INSERT INTO TransactionSupplyOrderCreditNote (iTransaction_num, Reason, Reference, CreatedDate)
  SELECT newId, n.Reason, n.Reference, NOW() FROM TransactionSupplyOrderCreditNote n WHERE n.iTransaction_num = id ORDER BY n.TransactionSupplyOrderCreditNoteID DESC LIMIT 1;
  SELECT IF(ROW_COUNT() > 0, LAST_INSERT_ID(), 0) AS TransactionSupplyOrderCreditNoteID;
END//
DELIMITER ;
