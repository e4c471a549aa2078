CREATE PROCEDURE qry_MMS_XSLT_ListPendingDays_ByEntityID_XSLTManagerID(IN entityID BIGINT, IN xsltManagerId BIGINT, IN missingDays BOOLEAN, IN checkStatus BOOLEAN, IN exportCurrentDay BOOLEAN, IN exportNonTradingDay BOOLEAN)
SELECT p.MXDayID, p.EntityID, p.CalendarDay, p.DayOpen, p.DayClose
FROM (SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, ROW_NUMBER() OVER (ORDER BY d.CalendarDay DESC) AS Latest
      FROM MXDay d
      WHERE d.EntityID = entityID AND (exportCurrentDay OR d.CalendarDay < CURDATE()) AND (exportNonTradingDay OR d.DayType = 0)
        AND NOT (checkStatus AND EXISTS (SELECT 1 FROM XSLTTradingDayExportStatus s WHERE s.EntityID = d.EntityID AND s.CalendarDay = DATE(d.CalendarDay) AND s.XSLTManagerID = xsltManagerId AND s.ExportStatus = 1))) p
WHERE missingDays OR p.Latest = 1
ORDER BY p.CalendarDay;
