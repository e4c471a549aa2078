CREATE PROCEDURE qryMMSSalesItemCombo_DeleteAllForSalesItem(IN id BIGINT)
  DELETE c FROM SalesItemCombo c WHERE c.ComboItemID = id;
