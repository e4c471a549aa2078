DELIMITER //
CREATE PROCEDURE qryMMSEntityAccountsLink_Insert(IN entityID BIGINT, IN linkType VARCHAR(50))
BEGIN
  INSERT INTO AccountsLink (LinkType) VALUES (linkType);
  INSERT INTO EntityAccountsLink (EntityID, AccountsLinkID, LinkType) VALUES (entityID, LAST_INSERT_ID(), linkType);
  SELECT LAST_INSERT_ID() AS keycolumn;
END//
DELIMITER ;
