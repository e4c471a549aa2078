CREATE PROCEDURE qry_MMS_XSLT_AddExportStatus(IN pOSDayID BIGINT, IN xsltManagerId BIGINT, IN exportStatus SMALLINT)
INSERT INTO XSLTTradingDayExportStatus (EntityID, CalendarDay, XSLTManagerID, ExportStatus)
SELECT d.EntityID, DATE(d.CalendarDay), xsltManagerId, exportStatus FROM MXDay d WHERE d.MXDayID = pOSDayID
ON DUPLICATE KEY UPDATE ExportStatus = exportStatus;
