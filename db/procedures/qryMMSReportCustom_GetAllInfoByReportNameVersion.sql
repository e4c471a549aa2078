CREATE PROCEDURE qryMMSReportCustom_GetAllInfoByReportNameVersion(IN reportName VARCHAR(200), IN version VARCHAR(50))
SELECT c.ReportCustomID, c.ReportName, c.Version, c.ZoneID, c.CustomReportName FROM ReportCustom c WHERE c.ReportName = reportName AND c.Version <=> version ORDER BY c.ZoneID, c.ReportCustomID;
