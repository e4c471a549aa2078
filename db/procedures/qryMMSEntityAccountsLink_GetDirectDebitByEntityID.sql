CREATE PROCEDURE qryMMSEntityAccountsLink_GetDirectDebitByEntityID(IN entityID BIGINT)
SELECT e.EntityAccountsLinkID, e.EntityID, a.* FROM EntityAccountsLink e JOIN AccountsLink a ON a.AccountsLinkID = e.AccountsLinkID
WHERE e.EntityID = entityID AND e.LinkType = 'DD' ORDER BY e.EntityAccountsLinkID;
