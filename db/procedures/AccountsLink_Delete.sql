CREATE PROCEDURE AccountsLink_Delete(IN accountLinkID BIGINT)
DELETE FROM AccountsLink WHERE AccountsLinkID = accountLinkID;
