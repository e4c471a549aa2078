CREATE PROCEDURE qryRENVATECComboRecognition_Delete(IN comboRecognitionID BIGINT)
  DELETE r FROM ComboRecognition r WHERE r.ComboRecognitionID = comboRecognitionID;
