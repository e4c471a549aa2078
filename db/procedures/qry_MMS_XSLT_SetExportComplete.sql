CREATE PROCEDURE qry_MMS_XSLT_SetExportComplete(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN exportComplete TINYINT UNSIGNED)
UPDATE XSLTTradingDayExportStatus s SET s.ExportStatus = exportComplete
WHERE s.EntityID = entityID AND s.CalendarDay >= DATE(startDate) AND s.CalendarDay <= endDate;
