DROP PROCEDURE IF EXISTS qryMMSTransactionSummary_SaveNonPolled;
DELIMITER //
CREATE PROCEDURE qryMMSTransactionSummary_SaveNonPolled(IN entityID BIGINT, IN transactionDate DATETIME, IN grossSales DECIMAL(19,4), IN tax DECIMAL(19,4), IN fullName VARCHAR(100), IN registerNumber INT,
  IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN fiscalYear VARCHAR(10), IN discounts DECIMAL(19,4), IN customerCount INT, OUT transactionSummaryID BIGINT)
BEGIN
  -- a store's sales typed in for a day it was not polled: one row for the day, saved again over itself
  SET transactionSummaryID = (SELECT MAX(s.TransactionSummaryID) FROM TransactionSummary s WHERE s.EntityID = entityID AND s.TransactionDate = transactionDate AND NOT s.IsPolled);
  IF transactionSummaryID IS NULL THEN
    INSERT INTO TransactionSummary (EntityID, TransactionDate, GrossSales, Tax, NetSales, Discounts, CustomerCount, RegisterNumber, FullName, FiscalYear, StartDate, EndDate, PeriodNo, IsPolled)
    VALUES (entityID, transactionDate, grossSales, tax, grossSales - tax, discounts, customerCount, registerNumber, fullName, fiscalYear, startDate, endDate, periodNo, FALSE);
    SET transactionSummaryID = LAST_INSERT_ID();
  ELSE
    UPDATE TransactionSummary s SET s.GrossSales = grossSales, s.Tax = tax, s.NetSales = grossSales - tax, s.Discounts = discounts, s.CustomerCount = customerCount, s.RegisterNumber = registerNumber,
      s.FullName = fullName, s.FiscalYear = fiscalYear, s.StartDate = startDate, s.EndDate = endDate, s.PeriodNo = periodNo
    WHERE s.TransactionSummaryID = transactionSummaryID;
  END IF;
END//
DELIMITER ;
