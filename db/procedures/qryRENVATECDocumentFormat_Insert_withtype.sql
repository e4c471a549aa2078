DROP PROCEDURE IF EXISTS qryRENVATECDocumentFormat_Insert_withtype;
DELIMITER //
CREATE PROCEDURE qryRENVATECDocumentFormat_Insert_withtype(IN documentID BIGINT, IN documentFormat VARCHAR(50), IN thumbnailFilename VARCHAR(260), IN doctype VARCHAR(50), IN systemFileName VARCHAR(260))
BEGIN
  INSERT INTO DocumentFormat (DocumentID, DocumentFormat, ThumbnailFilename, DocType, SystemFileName) VALUES (documentID, documentFormat, thumbnailFilename, doctype, systemFileName);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
