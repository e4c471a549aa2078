CREATE PROCEDURE qryMMSItemBOM_SyncCostingWithInventory()
-- Every BOM line takes its item's current cost.
UPDATE ItemBOM l JOIN Item c ON c.ItemID = l.ItemID SET l.InventoryUnitCost = c.InventoryUnitCost WHERE c.InventoryUnitCost IS NOT NULL;
