CREATE PROCEDURE qryRENVATECAccountsLink_ListAllTypes()
SELECT a.* FROM AccountsLink a ORDER BY a.LinkType, a.BankAccountTitle;
