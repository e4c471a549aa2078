DROP PROCEDURE IF EXISTS qryMMSExportLog_UpdateAllStatusByStatus;
CREATE PROCEDURE qryMMSExportLog_UpdateAllStatusByStatus(IN currentStatus TINYINT UNSIGNED, IN newStatus TINYINT UNSIGNED)
  UPDATE ExportLog l SET l.Status = newStatus WHERE l.Status = currentStatus;
