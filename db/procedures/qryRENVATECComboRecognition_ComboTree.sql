-- the sales item's replace items at the POS configuration, each with its parts
CREATE PROCEDURE qryRENVATECComboRecognition_ComboTree(IN salesItemID BIGINT, IN posConfigId INT)
  SELECT r.ComboReplaceItemID, r.PLUToReplace, r.Description, r.PolledDataTranslationID, c.ComboRecognitionID, c.ComboPartPLU, c.ComboPartDescription, c.Quantity
  FROM ComboReplaceItem r JOIN PolledDataTranslation t ON t.PolledDataTranslationID = r.PolledDataTranslationID
  LEFT JOIN ComboRecognition c ON c.ComboMappingID = r.ComboReplaceItemID
  WHERE t.SalesItemID = salesItemID AND t.PosConfigID = posConfigId ORDER BY r.ComboReplaceItemID, c.ComboRecognitionID;
