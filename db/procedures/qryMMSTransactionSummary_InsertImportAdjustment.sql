DELIMITER //
CREATE PROCEDURE qryMMSTransactionSummary_InsertImportAdjustment(IN entityID BIGINT, IN adjustmentDateTime DATETIME, IN fiscalYear INT, IN periodNo INT, IN startDate DATETIME, IN endDate DATETIME,
  IN serviceTypeID BIGINT, IN adjustmentReasonID BIGINT, IN userName VARCHAR(100), IN grossSales DECIMAL(19,4), IN tax DECIMAL(19,4), IN discounts DECIMAL(19,4), IN transactionCount INT)
BEGIN
  -- an imported (not polled) adjustment of the store's sales: its new id, -2 when the same adjustment is there already
  IF EXISTS (SELECT 1 FROM TransactionSummary s WHERE s.EntityID = entityID AND s.TransactionDate = adjustmentDateTime AND s.InOutDel = serviceTypeID AND s.AdjustmentReasonID = adjustmentReasonID AND NOT s.IsPolled) THEN
    SELECT -2;
  ELSE
    INSERT INTO TransactionSummary (EntityID, TransactionDate, FiscalYear, PeriodNo, StartDate, EndDate, InOutDel, AdjustmentReasonID, FullName, GrossSales, Tax, NetSales, Discounts, CustomerCount, IsPolled)
    VALUES (entityID, adjustmentDateTime, fiscalYear, periodNo, startDate, endDate, serviceTypeID, adjustmentReasonID, userName, grossSales, tax, grossSales - tax, discounts, transactionCount, FALSE);
    SELECT LAST_INSERT_ID();
  END IF;
END //
DELIMITER ;
