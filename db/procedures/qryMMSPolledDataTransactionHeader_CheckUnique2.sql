CREATE PROCEDURE qryMMSPolledDataTransactionHeader_CheckUnique2(IN entityID BIGINT, IN posTransactionID BIGINT, IN registerNumber BIGINT, IN polledDate DATETIME, IN versionNo INT)
SELECT h.* FROM PolledDataTransactionHeader h
WHERE h.EntityID = entityID AND h.POSTransactionID = posTransactionID AND h.RegisterNumber = registerNumber AND h.PolledDate = polledDate AND h.VersionNo = versionNo;
