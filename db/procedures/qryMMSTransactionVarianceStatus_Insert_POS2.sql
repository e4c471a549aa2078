DELIMITER //
CREATE PROCEDURE qryMMSTransactionVarianceStatus_Insert_POS2(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN itemClassID BIGINT)
BEGIN
  INSERT INTO TransactionVarianceStatus (EntityID, FiscalYear, StartDate, EndDate, PeriodNo, ItemClassID)
  VALUES (entityID, fiscalYear, startDate, endDate, periodNo, itemClassID);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
