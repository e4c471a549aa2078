CREATE PROCEDURE qryMMSItemBOM_CheckBOMInUse(IN itemID BIGINT)
-- 2 when another BOM uses the item as a line, 1 when the item has BOMs among its own lines, else 0.
SELECT CASE WHEN EXISTS (SELECT 1 FROM ItemBOM l WHERE l.ItemID = itemID AND l.BOMID <> itemID) THEN 2
            WHEN EXISTS (SELECT 1 FROM ItemBOM l JOIN Item c ON c.ItemID = l.ItemID WHERE l.BOMID = itemID AND c.ItemType = 'BOM') THEN 1
            ELSE 0 END;
