CREATE PROCEDURE qryMMSItemBOM_ListBOM_Sale(IN bOMID BIGINT, IN entityID BIGINT, IN serviceTypeID INT)
-- The BOM's lines that the store uses: those for every service type or the one given, for every zone or one of the store's zones.
SELECT l.ItemBOMID, 0 AS ParentItemBOMID, l.BOMID, l.ItemID, c.ItemType, 1 AS ItemLevel, l.InventoryUnit, l.InventoryUnitAmount, p.BOMQty, p.InventoryUnit AS BOMInventoryUnit,
  p.InventoryUpdateMethod AS ParentInventoryUpdateMethod, l.IsTopping, l.WastePercent, l.ZoneID, l.ServiceTypeID
FROM ItemBOM l JOIN Item c ON c.ItemID = l.ItemID JOIN Item p ON p.ItemID = l.BOMID
WHERE l.BOMID = bOMID AND (l.ServiceTypeID = 9 OR l.ServiceTypeID = serviceTypeID)
  AND (l.ZoneID = -2147483648 OR l.ZoneID IN (SELECT z.ZoneID FROM EntityZone z WHERE z.EntityID = entityID))
ORDER BY l.ItemBOMID;
