CREATE PROCEDURE qryMMSXSLTTradingDayExportStatus_DeleteByEntityDay(IN entityID BIGINT, IN calendarDay DATETIME)
DELETE FROM XSLTTradingDayExportStatus WHERE EntityID = entityID AND CalendarDay = DATE(calendarDay);
