-- the replace items at the POS configuration all of whose parts are among the comma list of sold items
CREATE PROCEDURE qryRENVATECComboRecognition_GetCombo(IN salesItemList TEXT, IN posConfigID BIGINT)
  SELECT r.ComboReplaceItemID, r.PLUToReplace, r.Description, r.PolledDataTranslationID
  FROM ComboReplaceItem r JOIN PolledDataTranslation t ON t.PolledDataTranslationID = r.PolledDataTranslationID
  WHERE t.PosConfigID = posConfigID AND EXISTS (SELECT 1 FROM ComboRecognition c WHERE c.ComboMappingID = r.ComboReplaceItemID)
    AND NOT EXISTS (SELECT 1 FROM ComboRecognition c WHERE c.ComboMappingID = r.ComboReplaceItemID AND FIND_IN_SET(c.ComboPartPLU, REPLACE(IFNULL(salesItemList, ''), ' ', '')) = 0)
  ORDER BY r.ComboReplaceItemID;
