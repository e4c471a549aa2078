DROP PROCEDURE IF EXISTS Update_qryRENVATECTransactionStatus_GetTransactionByWeek;
DELIMITER //
CREATE PROCEDURE Update_qryRENVATECTransactionStatus_GetTransactionByWeek(IN entityID BIGINT, IN fiscalYear INT, IN startDate DATETIME, IN endDate DATETIME, IN transactionStatusID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN periodNo INT, IN salesSummaryStatus INT)
BEGIN
  -- a row of the week that GetByWeek returned: a changed one is written back, an added one is inserted
  IF transactionStatusID IS NULL THEN
    INSERT INTO TransactionStatus (EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, SalesSummaryStatus)
    VALUES (entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, salesSummaryStatus);
  ELSE
    UPDATE TransactionStatus t SET t.EntityTypeID = entityTypeID, t.OwnerEntityID = ownerEntityID, t.PeriodNo = periodNo, t.SalesSummaryStatus = salesSummaryStatus
    WHERE t.TransactionStatusID = transactionStatusID AND t.EntityID = entityID AND t.FiscalYear = fiscalYear AND t.StartDate = startDate AND t.EndDate = endDate;
  END IF;
END//
DELIMITER ;
