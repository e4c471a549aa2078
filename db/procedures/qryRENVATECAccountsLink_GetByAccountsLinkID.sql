CREATE PROCEDURE qryRENVATECAccountsLink_GetByAccountsLinkID(IN id BIGINT)
SELECT * FROM AccountsLink WHERE AccountsLinkID = id;
