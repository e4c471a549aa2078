DELIMITER //
CREATE PROCEDURE qryRENVATECCachedReport_Insert(IN reportFile VARCHAR(255), IN parameters TEXT, IN parameterHash INT, IN outputFile VARCHAR(1000), IN generatedOn DATETIME,
  IN title VARCHAR(255), IN reportType INT, IN userID BIGINT, IN reportStatus INT, IN lastDownloadUserID BIGINT, IN lastDownloadDate DATETIME, IN processID CHAR(36),
  IN stableDate DATETIME, IN downloadFileName VARCHAR(255), IN queueExportId BIGINT, IN xsltManagerId BIGINT, IN providerType SMALLINT, OUT cachedReportID INT)
BEGIN
  INSERT INTO CachedReport (ReportFile, Parameters, ParameterHash, OutputFile, GeneratedOn, CountUsed, Title, ReportType, UserID, ReportStatus, LastDownloadUserID, LastDownloadDate,
    ProcessID, StableDate, DownloadFileName, QueueExportId, XsltManagerId, ProviderType)
  VALUES (reportFile, parameters, parameterHash, outputFile, generatedOn, 1, title, reportType, userID, reportStatus, lastDownloadUserID, lastDownloadDate,
    processID, stableDate, downloadFileName, queueExportId, xsltManagerId, providerType);
  SET cachedReportID = LAST_INSERT_ID();
END//
DELIMITER ;
