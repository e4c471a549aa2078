CREATE PROCEDURE qry_MMS_XSLT_ListAllEntitiesWithPendingDays()
SELECT e.EntityID, m.XSLTManagerID, m.Name, COUNT(*) AS PendingDays
FROM TaskXSLTExportEntity e
JOIN TaskXSLTExportManager t ON t.TaskXSLTExportID = e.TaskXSLTExportID
JOIN XSLTManager m ON m.XSLTManagerID = t.XSLTManagerID AND m.Active AND m.CheckExportStatus
JOIN MXDay d ON d.EntityID = e.EntityID AND d.CalendarDay < CURDATE() AND d.DayType = 0
WHERE NOT EXISTS (SELECT 1 FROM XSLTTradingDayExportStatus s WHERE s.EntityID = d.EntityID AND s.CalendarDay = DATE(d.CalendarDay) AND s.XSLTManagerID = m.XSLTManagerID AND s.ExportStatus = 1)
GROUP BY e.EntityID, m.XSLTManagerID, m.Name
ORDER BY e.EntityID, m.XSLTManagerID;
