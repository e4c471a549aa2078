DELIMITER //
CREATE PROCEDURE qryMMSTransactionTransfer_Decline(IN id BIGINT, IN user VARCHAR(100), IN storeDateTime DATETIME)
BEGIN
  -- A sent transfer is declined: its lines go back into the sending store's stock.
  INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity, Cost, UnitCost, AuthorisedBy)
  SELECT t.FromEntityID, d.ItemID, storeDateTime, 'TransferIn', d.TransferQty, d.TransferCost, d.TransferUnitCost, user
  FROM TransactionTransfer t JOIN TransactionTransferDetail d ON d.TransactionTransferID = t.TransactionTransferID
  WHERE t.TransactionTransferID = id AND t.Status = 1;
  UPDATE TransactionTransfer t SET t.Status = 4, t.ReceivedBy = user, t.ReceiveStoreDateTime = storeDateTime WHERE t.TransactionTransferID = id AND t.Status = 1;
END//
DELIMITER ;
