CREATE PROCEDURE AccountsLink_ListAll()
SELECT * FROM AccountsLink ORDER BY AccountsLinkID;
