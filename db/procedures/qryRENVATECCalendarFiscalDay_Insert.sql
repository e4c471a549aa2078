CREATE PROCEDURE qryRENVATECCalendarFiscalDay_Insert(IN calendarId INT, IN fiscalYear VARCHAR(10), IN dayDate DATETIME, IN periodNo INT)
INSERT INTO CalendarFiscalDay (CalendarID, sFiscalYear, DayDate, PeriodNo) VALUES (calendarId, fiscalYear, DATE(dayDate), periodNo)
ON DUPLICATE KEY UPDATE sFiscalYear = VALUES(sFiscalYear), PeriodNo = VALUES(PeriodNo);
