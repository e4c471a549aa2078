DELIMITER //
CREATE PROCEDURE qryMMSTransactionTransfer_Cancel(IN id BIGINT, IN user VARCHAR(100), IN storeDateTime DATETIME)
BEGIN
  -- A transfer not yet received is cancelled; the lines of one already sent go back into the sending store's stock.
  INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity, Cost, UnitCost, AuthorisedBy)
  SELECT t.FromEntityID, d.ItemID, storeDateTime, 'TransferIn', d.TransferQty, d.TransferCost, d.TransferUnitCost, user
  FROM TransactionTransfer t JOIN TransactionTransferDetail d ON d.TransactionTransferID = t.TransactionTransferID
  WHERE t.TransactionTransferID = id AND t.Status = 1;
  UPDATE TransactionTransfer t SET t.Status = 3, t.CancelledBy = user, t.CancelStoreDateTime = storeDateTime WHERE t.TransactionTransferID = id AND t.Status IN (0, 1);
END//
DELIMITER ;
