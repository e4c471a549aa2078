DROP PROCEDURE IF EXISTS qryRENVATECDocument_InsertNewVersion;
DELIMITER //
CREATE PROCEDURE qryRENVATECDocument_InsertNewVersion(IN documentID BIGINT)
BEGIN
  -- the next version of the document, linked to the one it follows
  INSERT INTO Document (Title, Language, LibraryGroupID, OwnerID, Version, LinkDocumentID)
  SELECT d.Title, d.Language, d.LibraryGroupID, d.OwnerID, d.Version + 1, d.DocumentID FROM Document d WHERE d.DocumentID = documentID;
  SELECT LAST_INSERT_ID() AS KeyColumn FROM DUAL WHERE ROW_COUNT() > 0;
END//
DELIMITER ;
