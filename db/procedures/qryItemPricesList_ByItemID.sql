CREATE PROCEDURE qryItemPricesList_ByItemID(IN comboId BIGINT)
-- The combo's sales unit cost: its sales items' unit costs times their amounts in it
SELECT comboId AS ComboItemID, IFNULL(SUM(IFNULL(s.SalesUnitCost, 0) * c.SalesUnitAmount), 0) AS SalesUnitCost
FROM SalesItemCombo c JOIN SalesItem s ON s.SalesItemID = c.SalesItemID WHERE c.ComboItemID = comboId;
