CREATE PROCEDURE qryMMSEntityAccountsLink_GetDirectDebitByEntityIDAccountsLinkID(IN entityID BIGINT, IN accountsLinkID BIGINT)
SELECT e.EntityAccountsLinkID, e.EntityID, a.* FROM EntityAccountsLink e JOIN AccountsLink a ON a.AccountsLinkID = e.AccountsLinkID
WHERE e.EntityID = entityID AND e.AccountsLinkID = accountsLinkID AND e.LinkType = 'DD';
