CREATE PROCEDURE qryMMSNumberRangeAccountsLink_Insert(IN numberRangeID BIGINT, IN accountsLinkID BIGINT)
INSERT INTO NumberRangeAccountsLink (NumberRangeID, AccountsLinkID) VALUES (numberRangeID, accountsLinkID);
