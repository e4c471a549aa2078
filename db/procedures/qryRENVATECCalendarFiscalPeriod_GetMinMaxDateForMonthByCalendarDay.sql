CREATE PROCEDURE qryRENVATECCalendarFiscalPeriod_GetMinMaxDateForMonthByCalendarDay(IN calendarID INT, IN givenDate DATETIME)
SELECT MIN(m.iPeriodBegin_dt) AS StartOfPeriod, MAX(m.iPeriodEnd_dt) AS EndOfPeriod
FROM CalendarFiscalPeriod p JOIN CalendarFiscalPeriod m ON m.CalendarID = p.CalendarID AND m.sFiscalYear = p.sFiscalYear AND m.MonthPeriodNo = p.MonthPeriodNo
WHERE p.CalendarID = calendarID AND DATE(givenDate) BETWEEN DATE(p.iPeriodBegin_dt) AND DATE(p.iPeriodEnd_dt)
GROUP BY p.sFiscalYear, p.MonthPeriodNo;
