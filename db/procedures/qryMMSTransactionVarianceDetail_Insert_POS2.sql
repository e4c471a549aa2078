DELIMITER //
CREATE PROCEDURE qryMMSTransactionVarianceDetail_Insert_POS2(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN salesItemID BIGINT, IN itemClassID BIGINT, IN salesUnit VARCHAR(20), IN salesUnitAmount DOUBLE)
BEGIN
  INSERT INTO TransactionVarianceDetail (EntityID, FiscalYear, StartDate, EndDate, PeriodNo, SalesItemID, ItemClassID, SalesUnit, SalesUnitAmount)
  VALUES (entityID, fiscalYear, startDate, endDate, periodNo, salesItemID, itemClassID, salesUnit, salesUnitAmount);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
