CREATE PROCEDURE qryRENVATECCalendarFiscalYear_GetPreviousFiscalYear(IN calendarID INT, IN fiscalYear VARCHAR(10))
SELECT y.sFiscalYear FROM (SELECT f.sFiscalYear FROM CalendarFiscalYear f WHERE f.CalendarID = calendarID
  UNION SELECT p.sFiscalYear FROM CalendarFiscalPeriod p WHERE p.CalendarID = calendarID) y
WHERE y.sFiscalYear < fiscalYear ORDER BY y.sFiscalYear DESC LIMIT 1;
