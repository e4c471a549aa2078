DELIMITER //
CREATE PROCEDURE qryMMSTransactionTransfer_Receive(IN id BIGINT, IN user VARCHAR(100), IN thedate DATETIME, IN storeDateTime DATETIME)
BEGIN
  -- A sent transfer is received: its lines arrive in the receiving store's stock as of thedate; so do those of one
  -- stored received at once (an import), unless they arrived already at thedate.
  INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity, Cost, UnitCost, AuthorisedBy)
  SELECT t.ToEntityID, d.ItemID, thedate, 'TransferIn', d.TransferQty, d.TransferCost, d.TransferUnitCost, user
  FROM TransactionTransfer t JOIN TransactionTransferDetail d ON d.TransactionTransferID = t.TransactionTransferID
  WHERE t.TransactionTransferID = id AND (t.Status = 1 OR t.Status = 2 AND NOT EXISTS (SELECT 1 FROM InventoryTransaction i
    WHERE i.EntityID = t.ToEntityID AND i.ItemID = d.ItemID AND i.TransactionType = 'TransferIn' AND i.TransactionTime = thedate));
  UPDATE TransactionTransfer t SET t.Status = 2, t.ReceiveDate = thedate, t.ReceivedBy = user, t.ReceiveStoreDateTime = storeDateTime WHERE t.TransactionTransferID = id AND t.Status = 1;
END//
DELIMITER ;
