DROP PROCEDURE IF EXISTS qryRENVATECDocument_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECDocument_Insert(IN title VARCHAR(200), IN language VARCHAR(20), IN libraryGroupID BIGINT, IN ownerID BIGINT)
BEGIN
  INSERT INTO Document (Title, Language, LibraryGroupID, OwnerID) VALUES (title, language, libraryGroupID, ownerID);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
