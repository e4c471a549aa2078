-- with updateDate, only an entry not generated again since then
CREATE PROCEDURE qryRENVATECCachedReport_Delete(IN cachedReportID BIGINT, IN updateDate DATETIME)
  DELETE c FROM CachedReport c WHERE c.CachedReportID = cachedReportID AND (updateDate IS NULL OR c.GeneratedOn <= updateDate);
