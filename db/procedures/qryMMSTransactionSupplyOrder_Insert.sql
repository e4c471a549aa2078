DELIMITER //
CREATE PROCEDURE qryMMSTransactionSupplyOrder_Insert(IN entityId BIGINT, IN supplierId VARCHAR(50), IN requiredDate DATETIME, IN userName VARCHAR(100), IN holdStatus VARCHAR(20))
BEGIN
  INSERT INTO TransactionSupplyOrder (EntityID, sVendor_cd, iEntry_dt, iRequired_dt, EnteredBy, sStatus) VALUES (entityId, supplierId, NOW(), requiredDate, userName, holdStatus);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
