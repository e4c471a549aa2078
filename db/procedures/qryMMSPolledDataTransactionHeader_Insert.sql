DROP PROCEDURE IF EXISTS qryMMSPolledDataTransactionHeader_Insert;
DELIMITER //
CREATE PROCEDURE qryMMSPolledDataTransactionHeader_Insert(IN entityID BIGINT, IN pOSTransactionID BIGINT, IN registerNumber BIGINT, IN polledDate DATETIME, IN versionNo BIGINT)
BEGIN
  INSERT INTO PolledDataTransactionHeader (EntityID, POSTransactionID, RegisterNumber, PolledDate, VersionNo) VALUES (entityID, pOSTransactionID, registerNumber, polledDate, versionNo);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
