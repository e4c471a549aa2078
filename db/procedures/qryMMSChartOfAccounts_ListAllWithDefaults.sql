CREATE PROCEDURE qryMMSChartOfAccounts_ListAllWithDefaults(IN entityId INT, IN mxAccountUsageMask INT)
SELECT c.* FROM ChartOfAccounts c WHERE (c.EntityID IS NULL OR c.EntityID = entityId) AND (c.MXAccountUsage & mxAccountUsageMask) <> 0 ORDER BY c.MXSortOrder, c.GLAccountNumber;
