CREATE PROCEDURE qryRENVATECCalendarFiscalMonthDates_ListByCalendarIDFiscalYear(IN calendarID INT, IN fiscalyear VARCHAR(10))
SELECT p.sFiscalYear, p.MonthPeriodNo AS MonthNo, MIN(p.MonthPeriodName) AS MonthName, MIN(p.QuarterNo) AS iQuarter, MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt
FROM CalendarFiscalPeriod p WHERE p.CalendarID = calendarID AND p.sFiscalYear = fiscalyear
GROUP BY p.sFiscalYear, p.MonthPeriodNo ORDER BY p.MonthPeriodNo;
