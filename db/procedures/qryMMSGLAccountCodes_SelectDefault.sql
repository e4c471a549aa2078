CREATE PROCEDURE qryMMSGLAccountCodes_SelectDefault()
SELECT c.* FROM ChartOfAccounts c WHERE c.EntityID IS NULL ORDER BY c.MXSortOrder, c.GLAccountNumber;
