CREATE PROCEDURE qryMMSExportSecurity_Update(IN exportID INT, IN groupId BIGINT, IN active TINYINT UNSIGNED)
  -- the group's access to the export is set, the row made when the group had none yet
  INSERT INTO ExportSecurity (ExportID, GroupID, Active) VALUES (exportID, groupId, active) ON DUPLICATE KEY UPDATE Active = VALUES(Active);
