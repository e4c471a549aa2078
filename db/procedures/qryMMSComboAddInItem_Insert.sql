-- a new add-in item takes the next id when none is given
CREATE PROCEDURE qryMMSComboAddInItem_Insert(IN addInItemPLU VARCHAR(50), IN description VARCHAR(255), IN polledDataTranslationID BIGINT, IN comboAddInItemID BIGINT)
  INSERT INTO ComboAddInItem (ComboAddInItemID, AddInItemPLU, Description, PolledDataTranslationID) VALUES (NULLIF(comboAddInItemID, 0), addInItemPLU, description, polledDataTranslationID);
