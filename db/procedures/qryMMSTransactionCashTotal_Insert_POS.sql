DELIMITER //
CREATE PROCEDURE qryMMSTransactionCashTotal_Insert_POS(IN entityID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME,
  IN periodNo INT, IN gST DOUBLE)
BEGIN
  INSERT INTO TransactionCashTotal (EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, GST)
  VALUES (entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, gST);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
