CREATE PROCEDURE qryRENVATECReportNotes_GetByReportID(IN reportId BIGINT)
  SELECT n.ReportID, n.Title, n.Notes, n.Active, n.SecurityGroupOverride, n.DefaultReportFormat FROM ReportNotes n WHERE n.ReportID = reportId;
