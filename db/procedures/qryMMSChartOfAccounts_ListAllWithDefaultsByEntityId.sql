CREATE PROCEDURE qryMMSChartOfAccounts_ListAllWithDefaultsByEntityId(IN entityId INT, IN mxAccountUsageMask INT)
SELECT c.* FROM ChartOfAccounts c WHERE (c.MXAccountUsage & mxAccountUsageMask) <> 0
  AND (c.EntityID = entityId OR (c.EntityID IS NULL AND NOT EXISTS (SELECT 1 FROM ChartOfAccounts e WHERE e.EntityID = entityId AND (e.MXAccountUsage & mxAccountUsageMask) <> 0)))
ORDER BY c.MXSortOrder, c.GLAccountNumber;
