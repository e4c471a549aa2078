CREATE PROCEDURE qryMMSSalesItemCombo_Delete(IN id BIGINT)
  DELETE c FROM SalesItemCombo c WHERE c.SalesItemComboID = id;
