CREATE PROCEDURE qryMMSGLAccountCodes_Update(IN ledgerChartOfAccountsID INT, IN gLAccountNumber VARCHAR(50), IN gLAccountName VARCHAR(100), IN gLAccountDescription VARCHAR(255), IN gLAccountUse VARCHAR(50), IN gLAccountType VARCHAR(50),
  IN gLBalanceType VARCHAR(50), IN gLAccountBalance DECIMAL(19,4), IN gLOtherNotes VARCHAR(255), IN mXSortOrder INT, IN mXAccountUsage INT)
UPDATE ChartOfAccounts c SET c.GLAccountNumber = gLAccountNumber, c.GLAccountName = gLAccountName, c.GLAccountDescription = gLAccountDescription, c.GLAccountUse = gLAccountUse, c.GLAccountType = gLAccountType,
  c.GLBalanceType = gLBalanceType, c.GLAccountBalance = gLAccountBalance, c.GLOtherNotes = gLOtherNotes, c.MXSortOrder = mXSortOrder, c.MXAccountUsage = mXAccountUsage
WHERE c.LedgerChartOfAccountsID = ledgerChartOfAccountsID;
