CREATE PROCEDURE qryRENVATECCalendarFiscalMonth_Insert(IN calendarId INT, IN sFiscalYear VARCHAR(10), IN monthNo INT, IN monthName VARCHAR(50))
INSERT INTO CalendarFiscalMonth (CalendarID, sFiscalYear, MonthNo, MonthName) VALUES (calendarId, sFiscalYear, monthNo, monthName)
ON DUPLICATE KEY UPDATE CalendarFiscalMonth.MonthName = VALUES(CalendarFiscalMonth.MonthName);
