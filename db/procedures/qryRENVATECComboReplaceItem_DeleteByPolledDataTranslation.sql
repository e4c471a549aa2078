DELIMITER //
CREATE PROCEDURE qryRENVATECComboReplaceItem_DeleteByPolledDataTranslation(IN polledDataTranslationID BIGINT)
BEGIN
  DELETE c FROM ComboRecognition c JOIN ComboReplaceItem r ON r.ComboReplaceItemID = c.ComboMappingID WHERE r.PolledDataTranslationID = polledDataTranslationID;
  DELETE r FROM ComboReplaceItem r WHERE r.PolledDataTranslationID = polledDataTranslationID;
END//
DELIMITER ;
