CREATE PROCEDURE qryMMSNumberRangeAccountsLink_Update(IN numberRangeID BIGINT, IN accountsLinkID BIGINT)
UPDATE NumberRangeAccountsLink l SET l.AccountsLinkID = accountsLinkID WHERE l.NumberRangeID = numberRangeID;
