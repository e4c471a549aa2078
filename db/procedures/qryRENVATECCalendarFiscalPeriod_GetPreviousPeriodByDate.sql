CREATE PROCEDURE qryRENVATECCalendarFiscalPeriod_GetPreviousPeriodByDate(IN calendarID INT, IN givenDate DATETIME)
SELECT p.sFiscalYear, p.PeriodNo, p.PeriodName, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM CalendarFiscalPeriod p WHERE p.CalendarID = calendarID AND DATE(p.iPeriodEnd_dt) < DATE(givenDate)
  AND NOT (DATE(givenDate) BETWEEN DATE(p.iPeriodBegin_dt) AND DATE(p.iPeriodEnd_dt))
ORDER BY p.iPeriodEnd_dt DESC LIMIT 1;
