DROP PROCEDURE IF EXISTS qryMMSXSLTQueueExport_ListDelayed;
CREATE PROCEDURE qryMMSXSLTQueueExport_ListDelayed()
SELECT q.* FROM XSLTQueueExport q WHERE q.Status = 0 AND q.TimeToExport <= NOW() ORDER BY q.TimeToExport, q.XSLTQueueExportID;
