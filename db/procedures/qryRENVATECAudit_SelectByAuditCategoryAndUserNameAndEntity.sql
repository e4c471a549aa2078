CREATE PROCEDURE qryRENVATECAudit_SelectByAuditCategoryAndUserNameAndEntity(IN auditCategoryIdList TEXT, IN userNameList TEXT, IN entityList TEXT, IN dateFrom DATETIME, IN dateTo DATETIME)
-- Empty lists filter nothing.
SELECT a.* FROM Audit a
WHERE (COALESCE(auditCategoryIdList, '') = '' OR FIND_IN_SET(a.AuditCategoryID, REPLACE(auditCategoryIdList, ' ', '')) > 0)
  AND (COALESCE(userNameList, '') = '' OR FIND_IN_SET(a.UserName, REPLACE(userNameList, ' ', '')) > 0)
  AND (COALESCE(entityList, '') = '' OR FIND_IN_SET(a.EventEntityID, REPLACE(entityList, ' ', '')) > 0)
  AND a.AuditDateTime >= dateFrom AND a.AuditDateTime <= dateTo
ORDER BY a.AuditDateTime DESC, a.AuditID DESC;
