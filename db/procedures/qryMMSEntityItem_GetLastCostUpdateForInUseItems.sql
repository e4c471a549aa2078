CREATE PROCEDURE qryMMSEntityItem_GetLastCostUpdateForInUseItems(IN itemCode VARCHAR(50))
-- Each store using the item: when its cost was last updated, and that cost
SELECT e.StoreNumber, i.ItemCode, i.Description AS ItemDescription, DATE_FORMAT(ei.LastCostUpdate, '%Y-%m-%d %H:%i:%s') AS LastPriceChange, ei.InventoryUnitCost AS LastCost
FROM EntityItem ei JOIN Item i ON i.ItemID = ei.ItemID JOIN Entity e ON e.EntityID = ei.EntityID
WHERE i.ItemCode = itemCode AND ei.InUse
ORDER BY e.StoreNumber;
