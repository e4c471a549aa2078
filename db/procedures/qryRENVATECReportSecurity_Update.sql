CREATE PROCEDURE qryRENVATECReportSecurity_Update(IN reportId BIGINT, IN groupId BIGINT, IN active INT)
  -- the group's access to the report is set, the row made when the group had none yet
  INSERT INTO ReportSecurity (ReportID, GroupID, Active) VALUES (reportId, groupId, active) ON DUPLICATE KEY UPDATE Active = VALUES(Active);
