CREATE PROCEDURE qryMMSReport_GetByReportFileName(IN reportFileName VARCHAR(260))
SELECT r.ReportID, r.ReportName, r.ReportFileName, r.ReportGroupID, r.Audience, r.Active, r.CanBeScheduled FROM Report r WHERE r.ReportFileName = reportFileName ORDER BY r.ReportID;
