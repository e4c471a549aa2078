CREATE PROCEDURE qryMMSReport_GetByReportID(IN reportId BIGINT)
SELECT r.ReportID, r.ReportName, r.ReportFileName, r.ReportGroupID, r.Audience, r.Active, r.CanBeScheduled FROM Report r WHERE r.ReportID = reportId;
