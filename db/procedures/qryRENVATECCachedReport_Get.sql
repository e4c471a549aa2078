CREATE PROCEDURE qryRENVATECCachedReport_Get(IN cachedReportID BIGINT)
  SELECT c.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS UserName, CONCAT_WS(' ', d.FirstName, d.LastName) AS LastDownloadUserName
  FROM CachedReport c LEFT JOIN Users u ON u.UserID = c.UserID LEFT JOIN Users d ON d.UserID = c.LastDownloadUserID
  WHERE c.CachedReportID = cachedReportID;
