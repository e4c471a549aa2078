DROP PROCEDURE IF EXISTS qryRENVATECTransactionSalesGeneral_Insert_POS;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionSalesGeneral_Insert_POS(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT)
BEGIN
  INSERT INTO TransactionSalesGeneral (EntityID, FiscalYear, StartDate, EndDate, PeriodNo, EntityTypeID, OwnerEntityID) VALUES (entityID, fiscalYear, startDate, endDate, periodNo, entityTypeID, ownerEntityID);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
