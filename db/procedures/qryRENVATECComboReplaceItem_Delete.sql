CREATE PROCEDURE qryRENVATECComboReplaceItem_Delete(IN comboReplaceItemID BIGINT)
  DELETE c FROM ComboReplaceItem c WHERE c.ComboReplaceItemID = comboReplaceItemID;
