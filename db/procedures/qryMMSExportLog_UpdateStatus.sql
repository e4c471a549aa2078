DROP PROCEDURE IF EXISTS qryMMSExportLog_UpdateStatus;
CREATE PROCEDURE qryMMSExportLog_UpdateStatus(IN exportLogID INT, IN status TINYINT UNSIGNED)
  UPDATE ExportLog l SET l.Status = status WHERE l.ExportLogID = exportLogID;
