CREATE PROCEDURE qryRENVATECComboRecognition_ListByComboMappingID(IN comboMappingID BIGINT)
  SELECT r.ComboRecognitionID, r.ComboMappingID, r.ComboPartPLU, r.ComboPartDescription, r.Quantity
  FROM ComboRecognition r WHERE r.ComboMappingID = comboMappingID ORDER BY r.ComboRecognitionID;
