DROP PROCEDURE IF EXISTS qryMMSExportLog_FindByUserIDStatus;
CREATE PROCEDURE qryMMSExportLog_FindByUserIDStatus(IN userID BIGINT, IN status TINYINT UNSIGNED)
  SELECT l.ExportLogID, l.UserID, l.FullName, l.Status FROM ExportLog l
  WHERE l.UserID = userID AND l.Status = status ORDER BY l.ExportLogID DESC;
