CREATE PROCEDURE qryRENVATECCalendarFiscalPeriod_GetMinMaxDateForWeekByCalendarDay(IN calendarID INT, IN givenDate DATETIME)
SELECT p.iPeriodBegin_dt AS StartOfPeriod, p.iPeriodEnd_dt AS EndOfPeriod
FROM CalendarFiscalPeriod p WHERE p.CalendarID = calendarID AND DATE(givenDate) BETWEEN DATE(p.iPeriodBegin_dt) AND DATE(p.iPeriodEnd_dt)
ORDER BY p.iPeriodBegin_dt LIMIT 1;
