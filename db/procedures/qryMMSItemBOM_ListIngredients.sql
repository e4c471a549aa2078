CREATE PROCEDURE qryMMSItemBOM_ListIngredients(IN id BIGINT)
-- The bill of materials exploded: a row for the BOM itself (level 0), then its lines and, under each line that is a BOM, that BOM's lines;
-- each line carries its parent BOM's quantity, unit and inventory update method.
WITH RECURSIVE tree AS (
  SELECT CAST(0 AS SIGNED) AS ItemBOMID, CAST(0 AS SIGNED) AS ParentItemBOMID, b.ItemID AS BOMID, b.ItemID, b.ItemType, CAST(0 AS SIGNED) AS ItemLevel,
    b.InventoryUnit, CAST(1 AS DOUBLE) AS InventoryUnitAmount, b.BOMQty, b.InventoryUnit AS BOMInventoryUnit, b.InventoryUpdateMethod AS ParentInventoryUpdateMethod,
    CAST(FALSE AS SIGNED) AS IsTopping, CAST(0 AS DOUBLE) AS WastePercent, CAST(-2147483648 AS SIGNED) AS ZoneID, CAST(9 AS SIGNED) AS ServiceTypeID
  FROM Item b WHERE b.ItemID = id
  UNION ALL
  SELECT l.ItemBOMID, t.ItemBOMID, l.BOMID, l.ItemID, c.ItemType, t.ItemLevel + 1, l.InventoryUnit, l.InventoryUnitAmount, p.BOMQty, p.InventoryUnit, p.InventoryUpdateMethod,
    l.IsTopping, l.WastePercent, l.ZoneID, l.ServiceTypeID
  FROM tree t JOIN ItemBOM l ON l.BOMID = t.ItemID JOIN Item c ON c.ItemID = l.ItemID JOIN Item p ON p.ItemID = l.BOMID
  WHERE t.ItemType = 'BOM' AND t.ItemLevel < 20
)
SELECT * FROM tree ORDER BY ItemLevel, ItemBOMID;
