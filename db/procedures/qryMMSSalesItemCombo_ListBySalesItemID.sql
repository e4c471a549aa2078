-- the combos that the sales item is a part of
CREATE PROCEDURE qryMMSSalesItemCombo_ListBySalesItemID(IN salesItemID BIGINT)
  SELECT DISTINCT c.ComboItemID FROM SalesItemCombo c WHERE c.SalesItemID = salesItemID ORDER BY c.ComboItemID;
