DROP PROCEDURE IF EXISTS qryRENVATECTransactionStatus_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionStatus_Insert(IN entityID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN fiscalYear INT, IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN salesSummaryStatus INT)
BEGIN
  INSERT INTO TransactionStatus (EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, SalesSummaryStatus)
  VALUES (entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, salesSummaryStatus);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
