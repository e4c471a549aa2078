DELIMITER //
CREATE PROCEDURE qryMMSTransactionWaste_InsertSalesItemByTypeSource(IN salesItemID BIGINT, IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN qty DOUBLE,
  IN wasteDate DATETIME, IN wasteCost DECIMAL(19,4), IN transactionSummaryID BIGINT, IN type VARCHAR(50), IN source VARCHAR(50), IN createDate DATETIME, OUT id BIGINT)
BEGIN
  INSERT INTO TransactionWaste (SalesItemID, EntityID, FiscalYear, StartDate, EndDate, PeriodNo, Qty, WasteDate, WasteCost, TransactionSummaryID, `Type`, Source, CreateDate)
  VALUES (salesItemID, entityID, fiscalYear, startDate, endDate, periodNo, qty, wasteDate, wasteCost, transactionSummaryID, type, source, createDate);
  SET id = LAST_INSERT_ID();
END//
DELIMITER ;
