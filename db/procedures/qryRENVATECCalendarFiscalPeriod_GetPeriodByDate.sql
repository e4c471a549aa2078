CREATE PROCEDURE qryRENVATECCalendarFiscalPeriod_GetPeriodByDate(IN calendarID INT, IN givenDate DATETIME)
SELECT p.sFiscalYear, p.PeriodNo, p.PeriodName, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM CalendarFiscalPeriod p WHERE p.CalendarID = calendarID AND DATE(givenDate) BETWEEN DATE(p.iPeriodBegin_dt) AND DATE(p.iPeriodEnd_dt)
ORDER BY p.iPeriodBegin_dt LIMIT 1;
