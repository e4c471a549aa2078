CREATE PROCEDURE qryMMSSalesItemCombo_UpdateByComboItemIDAndSalesItemID(IN comboItemID BIGINT, IN saleSItemID BIGINT, IN salesUnitAmount DOUBLE, IN zoneId INT, IN serviceTypeID INT, IN oldServiceTypeID INT, IN oldZoneID INT)
  UPDATE SalesItemCombo c SET c.SalesUnitAmount = salesUnitAmount, c.ZoneID = zoneId, c.ServiceTypeID = serviceTypeID
  WHERE c.ComboItemID = comboItemID AND c.SalesItemID = saleSItemID AND c.ServiceTypeID = oldServiceTypeID AND c.ZoneID = oldZoneID;
