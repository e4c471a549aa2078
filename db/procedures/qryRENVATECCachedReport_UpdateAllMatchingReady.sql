DELIMITER //
-- points the other ready entries of the same report at the new output; lists their old files, now unused, as DeleteFile
CREATE PROCEDURE qryRENVATECCachedReport_UpdateAllMatchingReady(IN cachedReportID BIGINT, IN reportFile VARCHAR(255), IN parameterHash INT, IN outputFile VARCHAR(1000),
  IN generatedOn DATETIME, IN countUsed INT, IN reportType INT, IN lastDownloadUserID BIGINT, IN lastDownloadDate DATETIME)
BEGIN
  SELECT DISTINCT c.OutputFile AS DeleteFile FROM CachedReport c
  WHERE c.ReportFile = reportFile AND c.ParameterHash = parameterHash AND c.ReportType = reportType AND c.CachedReportID <> cachedReportID
    AND (c.ReportStatus & 255) IN (4, 5) AND c.OutputFile <> outputFile;
  UPDATE CachedReport c SET c.OutputFile = outputFile, c.GeneratedOn = generatedOn, c.CountUsed = countUsed, c.LastDownloadUserID = lastDownloadUserID, c.LastDownloadDate = lastDownloadDate
  WHERE c.ReportFile = reportFile AND c.ParameterHash = parameterHash AND c.ReportType = reportType AND c.CachedReportID <> cachedReportID
    AND (c.ReportStatus & 255) IN (4, 5);
END//
DELIMITER ;
