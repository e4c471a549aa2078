DROP PROCEDURE IF EXISTS qryMMSXSLTQueueExport_Insert;
DELIMITER //
CREATE PROCEDURE qryMMSXSLTQueueExport_Insert(OUT xsltQueueExportId BIGINT, IN taskXSLTExportId BIGINT, IN eventId SMALLINT, IN entityId BIGINT, IN businessDay DATETIME, IN endDate DATETIME,
  IN integerKey INT, IN longKey BIGINT, IN stringKey VARCHAR(200), IN vendorId BIGINT, IN timeToExport DATETIME, IN status INT, IN retryCount INT, IN comment TEXT)
BEGIN
  SET xsltQueueExportId = (SELECT IFNULL(MAX(q.XSLTQueueExportID), 0) + 1 FROM XSLTQueueExport q);
  INSERT INTO XSLTQueueExport (XSLTQueueExportID, TaskXSLTExportID, EventID, EntityID, BusinessDay, EndDate, IntegerKey, LongKey, StringKey, VendorID, TimeToExport, Status, RetryCount, Comment)
  VALUES (xsltQueueExportId, taskXSLTExportId, eventId, entityId, businessDay, endDate, integerKey, longKey, stringKey, vendorId, timeToExport, status, retryCount, comment);
END//
DELIMITER ;
