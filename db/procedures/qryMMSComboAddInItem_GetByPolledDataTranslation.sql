CREATE PROCEDURE qryMMSComboAddInItem_GetByPolledDataTranslation(IN polledDataTranslationID BIGINT)
  SELECT a.ComboAddInItemID, a.AddInItemPLU, a.Description, a.PolledDataTranslationID FROM ComboAddInItem a WHERE a.PolledDataTranslationID = polledDataTranslationID ORDER BY a.ComboAddInItemID;
