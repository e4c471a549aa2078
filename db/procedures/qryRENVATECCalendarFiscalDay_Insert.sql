CREATE PROCEDURE qryRENVATECCalendarFiscalDay_Insert(IN calendarId INT, IN fiscalYear VARCHAR(10), IN dayDate DATETIME, IN periodNo INT)
INSERT INTO CalendarFiscalDay (CalendarID, sFiscalYear, DayDate, PeriodNo) VALUES (calendarId, fiscalYear, DATE(dayDate), periodNo)
ON DUPLICATE KEY UPDATE CalendarFiscalDay.sFiscalYear = VALUES(CalendarFiscalDay.sFiscalYear), CalendarFiscalDay.PeriodNo = VALUES(CalendarFiscalDay.PeriodNo);
