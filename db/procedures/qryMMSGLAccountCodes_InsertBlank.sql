CREATE PROCEDURE qryMMSGLAccountCodes_InsertBlank()
INSERT INTO ChartOfAccounts (GLAccountNumber, GLAccountName) VALUES ('', '');
