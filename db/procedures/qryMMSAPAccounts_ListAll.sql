CREATE PROCEDURE qryMMSAPAccounts_ListAll()
SELECT a.APAccountID, a.APAccount, a.Description FROM APAccounts a ORDER BY a.APAccount, a.APAccountID;
