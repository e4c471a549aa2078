CREATE PROCEDURE qryRENVATECCalendarFiscalDay_Insert(IN calendarId INT, IN fiscalYear VARCHAR(10), IN dayDate DATETIME, IN periodNo INT)
INSERT INTO CalendarFiscalDay (CalendarID, sFiscalYear, DayDate, PeriodNo)
WITH RECURSIVE days (d) AS (SELECT DATE(dayDate) UNION ALL SELECT d + INTERVAL 1 DAY FROM days WHERE d < DATE(dayDate) + INTERVAL 6 DAY)
SELECT calendarId, fiscalYear, d, periodNo FROM days
ON DUPLICATE KEY UPDATE CalendarFiscalDay.sFiscalYear = VALUES(CalendarFiscalDay.sFiscalYear), CalendarFiscalDay.PeriodNo = VALUES(CalendarFiscalDay.PeriodNo);
