CREATE PROCEDURE qryRENVATECReportSecurity_GetByReportID(IN reportId BIGINT)
  SELECT s.ReportID, s.GroupID, g.GroupName, s.Active FROM ReportSecurity s LEFT JOIN `Group` g ON g.GroupID = s.GroupID WHERE s.ReportID = reportId ORDER BY s.GroupID;
