CREATE PROCEDURE qryMMSItemBOM_ListChildrenBOM(IN itemID BIGINT)
-- The BOMs among the item's own lines.
SELECT DISTINCT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM ItemBOM l JOIN Item i ON i.ItemID = l.ItemID WHERE l.BOMID = itemID AND i.ItemType = 'BOM' ORDER BY i.ItemCode;
