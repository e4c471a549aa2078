CREATE PROCEDURE qryRENVATECAudit_ListByFilter(IN auditCategoryID SMALLINT, IN auditEventList TEXT, IN entityList TEXT, IN dateFrom DATETIME, IN dateTo DATETIME, IN recordsReturned BIGINT, IN showNonEntityEvent BOOLEAN, IN userName VARCHAR(100), IN searchString VARCHAR(500))
-- Empty lists and strings filter nothing; events without an entity are kept only when showNonEntityEvent.
SELECT a.* FROM Audit a
WHERE (auditCategoryID IS NULL OR auditCategoryID <= 0 OR a.AuditCategoryID = auditCategoryID)
  AND (COALESCE(auditEventList, '') = '' OR FIND_IN_SET(a.AuditEventID, REPLACE(auditEventList, ' ', '')) > 0)
  AND ((COALESCE(entityList, '') = '' AND a.EventEntityID IS NOT NULL) OR FIND_IN_SET(a.EventEntityID, REPLACE(entityList, ' ', '')) > 0 OR (showNonEntityEvent AND COALESCE(a.EventEntityID, 0) = 0))
  AND a.AuditDateTime >= dateFrom AND a.AuditDateTime <= dateTo
  AND (COALESCE(userName, '') = '' OR a.UserName = userName)
  AND (COALESCE(searchString, '') = '' OR a.AuditTitle LIKE CONCAT('%', searchString, '%') OR a.AuditDetails LIKE CONCAT('%', searchString, '%'))
ORDER BY a.AuditDateTime DESC, a.AuditID DESC LIMIT recordsReturned;
