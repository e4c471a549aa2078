CREATE PROCEDURE qryRENVATECCalendarFiscalPeriod_GetYTDStart(IN calendarID INT, IN fiscalYear VARCHAR(10))
SELECT p.sFiscalYear, MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt
FROM CalendarFiscalPeriod p WHERE p.CalendarID = calendarID AND p.sFiscalYear = fiscalYear GROUP BY p.sFiscalYear;
