CREATE PROCEDURE qryMMSSalesItemCombo_DeleteByComboItemIDAndSalesItemID(IN comboItemID BIGINT, IN salesItemID BIGINT, IN serviceTypeId INT, IN zoneID INT)
  DELETE c FROM SalesItemCombo c WHERE c.ComboItemID = comboItemID AND c.SalesItemID = salesItemID AND c.ServiceTypeID = serviceTypeId AND c.ZoneID = zoneID;
