DELIMITER //
CREATE PROCEDURE qryMMSItemBOM_UpdateCost(IN bomID BIGINT)
BEGIN
  -- The BOM's lines take their items' current costs, the BOM's unit cost becomes the cost of its default lines (all zones, all service types)
  -- with their waste, per BOM quantity; the sales items linked to the BOM are listed for their own cost updates.
  UPDATE ItemBOM l JOIN Item c ON c.ItemID = l.ItemID SET l.InventoryUnitCost = COALESCE(c.InventoryUnitCost, l.InventoryUnitCost) WHERE l.BOMID = bomID;
  UPDATE Item b SET b.InventoryUnitCost = (
    SELECT COALESCE(SUM(l.InventoryUnitAmount * l.InventoryUnitCost * (1 + l.WastePercent / 100)), 0) FROM ItemBOM l
    WHERE l.BOMID = bomID AND l.ZoneID = -2147483648 AND l.ServiceTypeID = 9) / COALESCE(NULLIF(b.BOMQty, 0), 1)
  WHERE b.ItemID = bomID;
  SELECT s.* FROM SalesItem s WHERE s.InventoryLinkID = bomID ORDER BY s.SalesItemID;
END//
DELIMITER ;
