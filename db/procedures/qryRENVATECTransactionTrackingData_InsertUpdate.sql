DROP PROCEDURE IF EXISTS qryRENVATECTransactionTrackingData_InsertUpdate;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionTrackingData_InsertUpdate(IN entityId INT, IN transactionDate DATETIME, IN type VARCHAR(50), IN amount DECIMAL(19,4), IN comments TEXT)
BEGIN
  -- one row a store, day and type: a second save of the same day and type updates it
  INSERT INTO TransactionTrackingData (EntityID, TransactionDate, Type, Amount, Comments) VALUES (entityId, transactionDate, type, amount, comments)
  ON DUPLICATE KEY UPDATE TransactionTrackingDataID = LAST_INSERT_ID(TransactionTrackingDataID), Amount = VALUES(Amount), Comments = VALUES(Comments);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
