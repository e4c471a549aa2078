CREATE PROCEDURE qryMMSGLAccountCodes_Delete(IN ledgerChartOfAccountsID INT)
DELETE c FROM ChartOfAccounts c WHERE c.LedgerChartOfAccountsID = ledgerChartOfAccountsID;
