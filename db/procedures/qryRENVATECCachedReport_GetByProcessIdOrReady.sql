-- this process's entry for the report, else a ready (or completed) one, the user's own first
CREATE PROCEDURE qryRENVATECCachedReport_GetByProcessIdOrReady(IN processId CHAR(36), IN reportFile VARCHAR(255), IN parameterHash INT, IN reportType INT, IN userId BIGINT)
  SELECT c.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS UserName, CONCAT_WS(' ', d.FirstName, d.LastName) AS LastDownloadUserName
  FROM CachedReport c LEFT JOIN Users u ON u.UserID = c.UserID LEFT JOIN Users d ON d.UserID = c.LastDownloadUserID
  WHERE c.ReportFile = reportFile AND c.ParameterHash = parameterHash AND c.ReportType = reportType
    AND (c.ProcessID = processId OR (c.ReportStatus & 255) IN (4, 5))
  ORDER BY c.ProcessID = processId DESC, c.UserID = userId DESC, c.GeneratedOn DESC
  LIMIT 1;
