CREATE PROCEDURE qryRENVATECStockAdjust_SelectItem_ForWasteByEntityIDItemID(IN entityID BIGINT, IN itemID BIGINT)
-- The store's item for waste
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, ei.InventoryUnitCost, ei.Waste, ei.CanSample
FROM EntityItem ei JOIN Item i ON i.ItemID = ei.ItemID WHERE ei.EntityID = entityID AND ei.ItemID = itemID;
