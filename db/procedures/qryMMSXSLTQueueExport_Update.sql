DROP PROCEDURE IF EXISTS qryMMSXSLTQueueExport_Update;
CREATE PROCEDURE qryMMSXSLTQueueExport_Update(IN xsltQueueExportId BIGINT, IN timeToExport DATETIME, IN status INT, IN retryCount INT, IN comment TEXT)
UPDATE XSLTQueueExport q SET q.TimeToExport = timeToExport, q.Status = status, q.RetryCount = retryCount, q.Comment = comment
WHERE q.XSLTQueueExportID = xsltQueueExportId;
