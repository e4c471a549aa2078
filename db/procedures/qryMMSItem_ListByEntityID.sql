CREATE PROCEDURE qryMMSItem_ListByEntityID(IN entityID BIGINT)
-- The store's items in use, with the store's units.
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID, e.InventoryUnitCost AS EntityInventoryUnitCost, e.StocktakeUnit1ID
FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID WHERE e.EntityID = entityID AND e.InUse ORDER BY i.Description;
