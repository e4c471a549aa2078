CREATE PROCEDURE qryRENVATECReportNotes_UpdateActiveAndNotes(IN reportID BIGINT, IN notes TEXT, IN active INT, IN securityGroupOverride INT, IN defaultReportFormat VARCHAR(50))
  UPDATE ReportNotes n SET n.Notes = notes, n.Active = active, n.SecurityGroupOverride = securityGroupOverride, n.DefaultReportFormat = defaultReportFormat WHERE n.ReportID = reportID;
