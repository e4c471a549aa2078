CREATE PROCEDURE qryMMSItemBOM_ListParentsBOM(IN itemID BIGINT)
-- The BOMs that use the item as a line.
SELECT DISTINCT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM ItemBOM l JOIN Item i ON i.ItemID = l.BOMID WHERE l.ItemID = itemID ORDER BY i.ItemCode;
