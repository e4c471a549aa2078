-- the replace items of the sales item's translation at the POS configuration, with their parts, copied to another translation
DELIMITER //
CREATE PROCEDURE qryRENVATECComboReplaceItem_CopyFromExisting(IN salesItemID BIGINT, IN posConfigID INT, IN copyToPolledDataTranslationID BIGINT)
BEGIN
  DECLARE done BOOLEAN DEFAULT FALSE;
  DECLARE fromID BIGINT;
  DECLARE items CURSOR FOR SELECT r.ComboReplaceItemID FROM ComboReplaceItem r JOIN PolledDataTranslation t ON t.PolledDataTranslationID = r.PolledDataTranslationID
    WHERE t.SalesItemID = salesItemID AND t.PosConfigID = posConfigID ORDER BY r.ComboReplaceItemID;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET done = TRUE;
  OPEN items;
  copying: LOOP
    FETCH items INTO fromID;
    IF done THEN LEAVE copying; END IF;
    INSERT INTO ComboReplaceItem (PLUToReplace, Description, PolledDataTranslationID) SELECT r.PLUToReplace, r.Description, copyToPolledDataTranslationID FROM ComboReplaceItem r WHERE r.ComboReplaceItemID = fromID;
    INSERT INTO ComboRecognition (ComboMappingID, ComboPartPLU, ComboPartDescription, Quantity)
      SELECT LAST_INSERT_ID(), c.ComboPartPLU, c.ComboPartDescription, c.Quantity FROM ComboRecognition c WHERE c.ComboMappingID = fromID ORDER BY c.ComboRecognitionID;
  END LOOP;
  CLOSE items;
END//
DELIMITER ;
