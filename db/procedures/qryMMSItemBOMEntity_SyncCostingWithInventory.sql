CREATE PROCEDURE qryMMSItemBOMEntity_SyncCostingWithInventory()
-- Each store's cost of each BOM: its default lines (all zones, all service types) at the store's costs of their items, with their waste, per BOM quantity.
REPLACE INTO ItemBOMEntity (EntityID, BOMID, InventoryUnitCost)
SELECT e.EntityID, l.BOMID, SUM(l.InventoryUnitAmount * COALESCE(e.InventoryUnitCost, 0) * (1 + l.WastePercent / 100)) / COALESCE(NULLIF(MAX(b.BOMQty), 0), 1)
FROM ItemBOM l JOIN EntityItem e ON e.ItemID = l.ItemID JOIN Item b ON b.ItemID = l.BOMID
WHERE l.ZoneID = -2147483648 AND l.ServiceTypeID = 9
GROUP BY e.EntityID, l.BOMID;
