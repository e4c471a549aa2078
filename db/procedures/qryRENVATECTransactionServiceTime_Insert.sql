DROP PROCEDURE IF EXISTS qryRENVATECTransactionServiceTime_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionServiceTime_Insert(IN entityID BIGINT, IN driverID BIGINT, IN driverName VARCHAR(100), IN serviceTime DATETIME, IN serviceEvent VARCHAR(50), IN value DECIMAL(19,4), IN transactionSummaryID BIGINT, IN clerkID BIGINT, IN clerkName VARCHAR(100), IN deviceID BIGINT)
BEGIN
  INSERT INTO TransactionServiceTime (EntityID, DriverID, DriverName, ServiceTime, ServiceEvent, Value, TransactionSummaryID, ClerkID, ClerkName, DeviceID)
  VALUES (entityID, driverID, driverName, serviceTime, serviceEvent, value, transactionSummaryID, clerkID, clerkName, deviceID);
  SELECT LAST_INSERT_ID() AS TransactionServiceTimeID;
END//
DELIMITER ;
