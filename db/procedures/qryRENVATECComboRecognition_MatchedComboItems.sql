-- the parts of the combo whose PLUs are among the comma list of sold items
CREATE PROCEDURE qryRENVATECComboRecognition_MatchedComboItems(IN comboReplaceItemID BIGINT, IN salesItemList TEXT)
  SELECT r.ComboRecognitionID, r.ComboMappingID, r.ComboPartPLU, r.ComboPartDescription, r.Quantity
  FROM ComboRecognition r
  WHERE r.ComboMappingID = comboReplaceItemID AND FIND_IN_SET(r.ComboPartPLU, REPLACE(IFNULL(salesItemList, ''), ' ', '')) > 0
  ORDER BY r.ComboRecognitionID;
