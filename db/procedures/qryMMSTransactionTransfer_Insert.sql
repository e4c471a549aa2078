DELIMITER //
CREATE PROCEDURE qryMMSTransactionTransfer_Insert(IN fromEntityId BIGINT, IN toEntityId BIGINT, IN status INT, IN transferDate DATETIME, IN receiveDate DATETIME, IN transferedBy VARCHAR(100), IN receivedBy VARCHAR(100), IN transferStoreDateTime DATETIME, IN receiveStoreDateTime DATETIME, IN requestedBy VARCHAR(100), IN comment VARCHAR(255))
BEGIN
  INSERT INTO TransactionTransfer (FromEntityID, ToEntityID, Status, TransferDate, ReceiveDate, TransferedBy, ReceivedBy, TransferStoreDateTime, ReceiveStoreDateTime, RequestedBy, Comment)
  VALUES (fromEntityId, toEntityId, status, transferDate, receiveDate, transferedBy, receivedBy, transferStoreDateTime, receiveStoreDateTime, requestedBy, comment);
  SELECT LAST_INSERT_ID() AS TransactionTransferID;
END//
DELIMITER ;
