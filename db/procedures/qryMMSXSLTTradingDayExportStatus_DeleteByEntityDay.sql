CREATE PROCEDURE qryMMSXSLTTradingDayExportStatus_DeleteByEntityDay(IN entityID BIGINT, IN calendarDay DATETIME)
DELETE FROM XSLTTradingDayExportStatus WHERE XSLTTradingDayExportStatus.EntityID = entityID AND CalendarDay = DATE(calendarDay);
