-- the combo's lines that apply at the store for the service type: its zones or all zones, the service type or all (9)
CREATE PROCEDURE qryMMSSalesItemCombo_ListZonesServiceTypes(IN comboItemID BIGINT, IN id BIGINT, IN entityID BIGINT, IN serviceTypeID INT)
  SELECT c.SalesItemComboID, c.ComboItemID, c.SalesItemID, s.ItemCode, s.Description, c.SalesUnitAmount, c.ZoneID, c.ServiceTypeID
  FROM SalesItemCombo c LEFT JOIN SalesItem s ON s.SalesItemID = c.SalesItemID
  WHERE c.ComboItemID = COALESCE(comboItemID, id) AND c.ServiceTypeID IN (9, serviceTypeID)
    AND (c.ZoneID = -2147483648 OR c.ZoneID IN (SELECT z.ZoneID FROM EntityZone z WHERE z.EntityID = entityID))
  ORDER BY s.Description, c.SalesItemComboID;
