CREATE PROCEDURE qryRENVATECBusinessCalendarYear_InsertUpdate(IN fiscalYear VARCHAR(10), IN weekPeriodNo INT, IN weekStartDate DATETIME, IN weekEndDate DATETIME, IN weekPeriodName VARCHAR(50), IN quarterNo INT, IN monthPeriodName VARCHAR(50), IN monthPeriodNo INT, IN sequenceNo INT)
INSERT INTO BusinessCalendarYear (sFiscalYear, iYearBegin_dt, iYearEnd_dt, PeriodCount, QuarterCount, MonthCount, LastSequenceCode, LastPeriodName, LastMonthPeriodName)
VALUES (fiscalYear, weekStartDate, weekEndDate, weekPeriodNo, quarterNo, monthPeriodNo, sequenceNo, weekPeriodName, monthPeriodName)
ON DUPLICATE KEY UPDATE
  LastPeriodName = IF(VALUES(iYearEnd_dt) >= iYearEnd_dt, VALUES(LastPeriodName), LastPeriodName),
  LastMonthPeriodName = IF(VALUES(iYearEnd_dt) >= iYearEnd_dt, VALUES(LastMonthPeriodName), LastMonthPeriodName),
  iYearBegin_dt = LEAST(iYearBegin_dt, VALUES(iYearBegin_dt)), iYearEnd_dt = GREATEST(iYearEnd_dt, VALUES(iYearEnd_dt)),
  PeriodCount = GREATEST(PeriodCount, VALUES(PeriodCount)), QuarterCount = GREATEST(QuarterCount, VALUES(QuarterCount)),
  MonthCount = GREATEST(MonthCount, VALUES(MonthCount)), LastSequenceCode = GREATEST(LastSequenceCode, VALUES(LastSequenceCode));
