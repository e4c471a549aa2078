-- with updateDate, only an entry not generated again since then
CREATE PROCEDURE qryRENVATECCachedReport_Delete(IN cachedReportID BIGINT, IN updateDate DATETIME)
  DELETE FROM CachedReport WHERE CachedReportID = cachedReportID AND (updateDate IS NULL OR GeneratedOn <= updateDate);
