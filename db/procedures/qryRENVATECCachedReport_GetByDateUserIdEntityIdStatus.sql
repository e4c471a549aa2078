-- the entity is the one in the report's serialised parameters
CREATE PROCEDURE qryRENVATECCachedReport_GetByDateUserIdEntityIdStatus(IN fromDate DATETIME, IN toDate DATETIME, IN userId BIGINT, IN entityId BIGINT, IN reportStatus INT)
  SELECT c.*, CONCAT_WS(' ', u.FirstName, u.LastName) AS UserName, CONCAT_WS(' ', d.FirstName, d.LastName) AS LastDownloadUserName
  FROM CachedReport c LEFT JOIN Users u ON u.UserID = c.UserID LEFT JOIN Users d ON d.UserID = c.LastDownloadUserID
  WHERE c.GeneratedOn BETWEEN fromDate AND toDate AND c.UserID = userId AND c.ReportStatus = reportStatus
    AND c.Parameters LIKE CONCAT('%<Parameter name="EntityID" value="', entityId, '"/>%')
  ORDER BY c.GeneratedOn DESC;
