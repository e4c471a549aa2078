CREATE PROCEDURE qryMMSSalesItemCombo_ListIngredients(IN id BIGINT)
SELECT c.SalesItemComboID, c.ComboItemID, c.SalesItemID, s.ItemCode, s.Description, c.SalesUnitAmount, c.ZoneID, c.ServiceTypeID
FROM SalesItemCombo c LEFT JOIN SalesItem s ON s.SalesItemID = c.SalesItemID WHERE c.ComboItemID = id ORDER BY c.SalesItemComboID;
