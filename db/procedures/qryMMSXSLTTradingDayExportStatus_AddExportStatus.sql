CREATE PROCEDURE qryMMSXSLTTradingDayExportStatus_AddExportStatus(IN entityID BIGINT, IN calendarDay DATETIME, IN xSLTManagerID BIGINT, IN exportStatus TINYINT UNSIGNED)
INSERT INTO XSLTTradingDayExportStatus (EntityID, CalendarDay, XSLTManagerID, ExportStatus) VALUES (entityID, DATE(calendarDay), xSLTManagerID, exportStatus)
ON DUPLICATE KEY UPDATE ExportStatus = exportStatus;
