CREATE PROCEDURE qryMMSEntityAccountsLink_GetByID(IN id BIGINT)
SELECT e.EntityAccountsLinkID, e.EntityID, a.* FROM EntityAccountsLink e JOIN AccountsLink a ON a.AccountsLinkID = e.AccountsLinkID WHERE e.EntityAccountsLinkID = id;
