DROP PROCEDURE IF EXISTS qryRENVATECDocumentFormat_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECDocumentFormat_Insert(IN documentID BIGINT, IN documentFormat VARCHAR(50), IN userFileName VARCHAR(260), IN systemFileName VARCHAR(260))
BEGIN
  INSERT INTO DocumentFormat (DocumentID, DocumentFormat, UserFileName, SystemFileName) VALUES (documentID, documentFormat, userFileName, systemFileName);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
