-- the combo's cost: its parts' unit costs times their amounts, for its dearest zone and service type
CREATE PROCEDURE qryMMSSalesItemCombo_UpdateCostByComboID(IN comboItemID BIGINT)
  UPDATE SalesItem i SET i.SalesUnitCost = (SELECT MAX(t.Cost) FROM (SELECT SUM(COALESCE(s.SalesUnitCost, 0) * c.SalesUnitAmount) AS Cost FROM SalesItemCombo c JOIN SalesItem s ON s.SalesItemID = c.SalesItemID
    WHERE c.ComboItemID = comboItemID GROUP BY c.ZoneID, c.ServiceTypeID) t)
  WHERE i.SalesItemID = comboItemID;
