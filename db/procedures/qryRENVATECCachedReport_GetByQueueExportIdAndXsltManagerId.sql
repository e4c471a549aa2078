CREATE PROCEDURE qryRENVATECCachedReport_GetByQueueExportIdAndXsltManagerId(IN queueExportId BIGINT, IN xsltManagerId BIGINT, IN providerType SMALLINT)
  SELECT c.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS UserName, CONCAT_WS(' ', d.FirstName, d.LastName) AS LastDownloadUserName
  FROM CachedReport c LEFT JOIN Users u ON u.UserID = c.UserID LEFT JOIN Users d ON d.UserID = c.LastDownloadUserID
  WHERE c.QueueExportId = queueExportId AND c.XsltManagerId <=> xsltManagerId AND c.ProviderType = providerType
  ORDER BY c.GeneratedOn DESC
  LIMIT 1;
