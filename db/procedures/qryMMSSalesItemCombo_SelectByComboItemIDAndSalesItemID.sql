CREATE PROCEDURE qryMMSSalesItemCombo_SelectByComboItemIDAndSalesItemID(IN comboItemID BIGINT, IN salesItemID BIGINT, IN serviceTypeId INT, IN zoneID INT)
  SELECT c.SalesItemComboID, c.ComboItemID, c.SalesItemID, s.ItemCode, s.Description, c.SalesUnitAmount, c.ZoneID, c.ServiceTypeID
  FROM SalesItemCombo c LEFT JOIN SalesItem s ON s.SalesItemID = c.SalesItemID
  WHERE c.ComboItemID = comboItemID AND c.SalesItemID = salesItemID AND c.ServiceTypeID = serviceTypeId AND c.ZoneID = zoneID;
