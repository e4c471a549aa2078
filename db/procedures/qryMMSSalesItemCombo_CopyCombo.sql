CREATE PROCEDURE qryMMSSalesItemCombo_CopyCombo(IN copyFromComboID BIGINT, IN copyToComboID BIGINT)
  INSERT INTO SalesItemCombo (ComboItemID, SalesItemID, SalesUnitAmount, ZoneID, ServiceTypeID)
  SELECT copyToComboID, c.SalesItemID, c.SalesUnitAmount, c.ZoneID, c.ServiceTypeID FROM SalesItemCombo c WHERE c.ComboItemID = copyFromComboID ORDER BY c.SalesItemComboID;
