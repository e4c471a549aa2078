CREATE PROCEDURE qryRENVATECCachedReport_Update(IN cachedReportID BIGINT, IN reportFile VARCHAR(255), IN parameters TEXT, IN parameterHash INT, IN outputFile VARCHAR(1000),
  IN generatedOn DATETIME, IN countUsed INT, IN title VARCHAR(255), IN reportType INT, IN userID BIGINT, IN reportStatus INT, IN lastDownloadUserID BIGINT,
  IN lastDownloadDate DATETIME, IN processID CHAR(36), IN stableDate DATETIME, IN downloadFileName VARCHAR(255))
  UPDATE CachedReport c SET c.ReportFile = reportFile, c.Parameters = parameters, c.ParameterHash = parameterHash, c.OutputFile = outputFile, c.GeneratedOn = generatedOn,
    c.CountUsed = countUsed, c.Title = title, c.ReportType = reportType, c.UserID = userID, c.ReportStatus = reportStatus, c.LastDownloadUserID = lastDownloadUserID,
    c.LastDownloadDate = lastDownloadDate, c.ProcessID = processID, c.StableDate = stableDate, c.DownloadFileName = downloadFileName
  WHERE c.CachedReportID = cachedReportID;
