CREATE PROCEDURE qryRENVATECCalendarFiscalPeriod_ListAll(IN calendarID INT)
SELECT p.sFiscalYear, p.PeriodNo, p.PeriodName, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM CalendarFiscalPeriod p WHERE p.CalendarID = calendarID ORDER BY p.iPeriodBegin_dt;
