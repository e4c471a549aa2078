CREATE PROCEDURE qryMMSComboAddInItem_DeleteByComboAddInItemID(IN comboAddInItemID BIGINT)
  DELETE a FROM ComboAddInItem a WHERE a.ComboAddInItemID = comboAddInItemID;
