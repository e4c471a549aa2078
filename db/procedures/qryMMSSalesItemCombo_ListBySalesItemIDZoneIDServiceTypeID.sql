CREATE PROCEDURE qryMMSSalesItemCombo_ListBySalesItemIDZoneIDServiceTypeID(IN comboItemID BIGINT, IN zoneID INT, IN serviceTypeID INT)
  SELECT c.SalesItemComboID, c.ComboItemID, c.SalesItemID, s.ItemCode, s.Description, c.SalesUnitAmount, c.ZoneID, c.ServiceTypeID FROM SalesItemCombo c LEFT JOIN SalesItem s ON s.SalesItemID = c.SalesItemID
  WHERE c.ComboItemID = comboItemID AND c.ZoneID = zoneID AND c.ServiceTypeID = serviceTypeID ORDER BY s.Description, c.SalesItemComboID;
