DROP PROCEDURE IF EXISTS qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert3;
DELIMITER //
CREATE PROCEDURE qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert3(IN entityID BIGINT, IN posTransactionID BIGINT, IN registerNumber BIGINT, IN polledDate DATETIME, IN versionNo INT, IN doInsert BOOLEAN, OUT valueExists BOOLEAN)
BEGIN
  SET valueExists = EXISTS (SELECT 1 FROM PolledDataTransactionHeader h
    WHERE h.EntityID = entityID AND h.POSTransactionID = posTransactionID AND h.RegisterNumber = registerNumber AND h.PolledDate = polledDate AND h.VersionNo = versionNo);
  IF NOT valueExists AND doInsert THEN
    INSERT INTO PolledDataTransactionHeader (EntityID, POSTransactionID, RegisterNumber, PolledDate, VersionNo) VALUES (entityID, posTransactionID, registerNumber, polledDate, versionNo);
  END IF;
END//
DELIMITER ;
