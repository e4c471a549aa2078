CREATE PROCEDURE qryRENVATECReportNotes_Insert(IN reportID BIGINT, IN title VARCHAR(200), IN notes TEXT, IN active INT, IN securityGroupOverride INT, IN defaultReportFormat VARCHAR(50))
  INSERT INTO ReportNotes (ReportID, Title, Notes, Active, SecurityGroupOverride, DefaultReportFormat) VALUES (reportID, title, notes, active, securityGroupOverride, defaultReportFormat);
