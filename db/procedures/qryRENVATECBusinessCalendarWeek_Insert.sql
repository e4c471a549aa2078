CREATE PROCEDURE qryRENVATECBusinessCalendarWeek_Insert(IN fiscalYear VARCHAR(10), IN weekPeriodNo INT, IN weekStartDate DATETIME, IN weekEndDate DATETIME, IN weekPeriodName VARCHAR(50), IN quarterNo INT, IN monthPeriodName VARCHAR(50), IN monthPeriodNo INT, IN sequenceNo INT)
INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, PeriodName, iPeriodBegin_dt, iPeriodEnd_dt, QuarterNo, MonthPeriodName, MonthPeriodNo, SequenceCode)
VALUES (fiscalYear, weekPeriodNo, weekPeriodName, weekStartDate, weekEndDate, quarterNo, monthPeriodName, monthPeriodNo, sequenceNo);
