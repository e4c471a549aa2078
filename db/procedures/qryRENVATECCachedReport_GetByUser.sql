CREATE PROCEDURE qryRENVATECCachedReport_GetByUser(IN reportFile VARCHAR(255), IN parameterHash INT, IN reportType INT, IN userId BIGINT)
  SELECT c.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS UserName, CONCAT_WS(' ', d.FirstName, d.LastName) AS LastDownloadUserName
  FROM CachedReport c LEFT JOIN Users u ON u.UserID = c.UserID LEFT JOIN Users d ON d.UserID = c.LastDownloadUserID
  WHERE c.ReportFile = reportFile AND c.ParameterHash = parameterHash AND c.ReportType = reportType AND c.UserID = userId
  ORDER BY c.GeneratedOn DESC;
