DELIMITER //
CREATE PROCEDURE qryMMSEntityAccountsLink_InsertWithAccountsLink(IN entityID BIGINT, IN accountsLinkID BIGINT, IN linkType VARCHAR(50))
BEGIN
  INSERT INTO EntityAccountsLink (EntityID, AccountsLinkID, LinkType) VALUES (entityID, accountsLinkID, linkType);
  SELECT LAST_INSERT_ID() AS keycolumn;
END//
DELIMITER ;
