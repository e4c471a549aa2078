DELIMITER //
CREATE PROCEDURE qryRENVATECComboReplaceItem_Insert(IN pluToReplace VARCHAR(50), IN description VARCHAR(255), IN polledDataTranslationID BIGINT)
BEGIN
  INSERT INTO ComboReplaceItem (PLUToReplace, Description, PolledDataTranslationID) VALUES (pluToReplace, description, polledDataTranslationID);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
