CREATE PROCEDURE qryRENVATECCalendarFiscalMonth_ListByCalendarIDFiscalYear(IN calendarID INT, IN fiscalyear VARCHAR(10))
SELECT m.CalendarID, m.sFiscalYear, m.MonthNo, m.MonthName FROM CalendarFiscalMonth m
WHERE m.CalendarID = calendarID AND m.sFiscalYear = fiscalyear ORDER BY m.MonthNo;
