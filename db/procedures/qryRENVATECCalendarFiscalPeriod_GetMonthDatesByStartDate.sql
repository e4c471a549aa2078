CREATE PROCEDURE qryRENVATECCalendarFiscalPeriod_GetMonthDatesByStartDate(IN calendarID INT, IN startDate DATETIME)
SELECT p.sFiscalYear, p.MonthPeriodNo AS MonthNo, MIN(p.MonthPeriodName) AS MonthName, MIN(p.QuarterNo) AS iQuarter, MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt
FROM CalendarFiscalPeriod p WHERE p.CalendarID = calendarID
GROUP BY p.sFiscalYear, p.MonthPeriodNo HAVING DATE(MIN(p.iPeriodBegin_dt)) = DATE(startDate);
