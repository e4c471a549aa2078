CREATE PROCEDURE qryMMSMXDay_UpdateAccountsExport(IN mXDayID BIGINT, IN exportType INT)
UPDATE MXDay d SET d.AccountsExport = d.AccountsExport | exportType WHERE d.MXDayID = mXDayID;
