CREATE PROCEDURE qryRENVATECBusinessCalendarDay_Insert(IN fiscalYear VARCHAR(10), IN weekPeriodNo INT, IN weekStartDate DATETIME, IN weekEndDate DATETIME, IN weekPeriodName VARCHAR(50), IN quarterNo INT, IN monthPeriodName VARCHAR(50), IN monthPeriodNo INT, IN sequenceNo INT)
REPLACE INTO BusinessCalendarDay (CalendarDay, sFiscalYear, PeriodNo, PeriodName, QuarterNo, MonthPeriodName, MonthPeriodNo, SequenceCode)
WITH RECURSIVE days (d) AS (SELECT DATE(weekStartDate) UNION ALL SELECT d + INTERVAL 1 DAY FROM days WHERE d < DATE(weekEndDate))
SELECT d, fiscalYear, weekPeriodNo, weekPeriodName, quarterNo, monthPeriodName, monthPeriodNo, sequenceNo FROM days;
