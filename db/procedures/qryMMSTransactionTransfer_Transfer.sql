DELIMITER //
CREATE PROCEDURE qryMMSTransactionTransfer_Transfer(IN id BIGINT, IN user VARCHAR(100), IN thedate DATETIME, IN storeDateTime DATETIME, IN comment VARCHAR(255))
BEGIN
  -- A pending transfer is sent: its lines leave the sending store's stock as of thedate; so do those of one stored
  -- received at once (an import), unless they left already at thedate.
  INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity, Cost, UnitCost, AuthorisedBy)
  SELECT t.FromEntityID, d.ItemID, thedate, 'TransferOut', -d.TransferQty, d.TransferCost, d.TransferUnitCost, user
  FROM TransactionTransfer t JOIN TransactionTransferDetail d ON d.TransactionTransferID = t.TransactionTransferID
  WHERE t.TransactionTransferID = id AND (t.Status = 0 OR t.Status = 2 AND NOT EXISTS (SELECT 1 FROM InventoryTransaction i
    WHERE i.EntityID = t.FromEntityID AND i.ItemID = d.ItemID AND i.TransactionType = 'TransferOut' AND i.TransactionTime = thedate));
  UPDATE TransactionTransfer t SET t.Status = 1, t.TransferDate = thedate, t.TransferedBy = user, t.TransferStoreDateTime = storeDateTime, t.Comment = comment WHERE t.TransactionTransferID = id AND t.Status = 0;
END//
DELIMITER ;
