DROP PROCEDURE IF EXISTS qryRENVATECSyncToken_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECSyncToken_Insert(IN syncToken VARCHAR(200), IN responseCount INT)
BEGIN
  INSERT INTO SyncToken (SyncToken, ResponseCount, CreatedDate) VALUES (syncToken, responseCount, NOW());
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
