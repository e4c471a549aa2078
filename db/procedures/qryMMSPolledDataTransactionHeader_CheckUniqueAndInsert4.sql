DROP PROCEDURE IF EXISTS qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert4;
DELIMITER //
CREATE PROCEDURE qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert4(IN entityID BIGINT, IN posTransactionID BIGINT, IN registerNumber BIGINT, IN polledDate DATETIME, IN businessDay DATETIME, IN versionNo INT, IN doInsert BOOLEAN, OUT valueExists BOOLEAN)
BEGIN
  -- the same transaction of the register on the same business day, whatever time it was polled
  SET valueExists = EXISTS (SELECT 1 FROM PolledDataTransactionHeader h
    WHERE h.EntityID = entityID AND h.POSTransactionID = posTransactionID AND h.RegisterNumber = registerNumber AND h.BusinessDay <=> businessDay AND h.VersionNo = versionNo);
  IF NOT valueExists AND doInsert THEN
    INSERT INTO PolledDataTransactionHeader (EntityID, POSTransactionID, RegisterNumber, PolledDate, BusinessDay, VersionNo) VALUES (entityID, posTransactionID, registerNumber, polledDate, businessDay, versionNo);
  END IF;
END//
DELIMITER ;
