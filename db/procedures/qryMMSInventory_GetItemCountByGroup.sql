CREATE PROCEDURE qryMMSInventory_GetItemCountByGroup(IN entityID BIGINT, IN periodDate DATETIME)
-- Each item group of the store: its items' number, and their stock's value at the store's cost at the end of the day given.
SELECT s.ItemGroupID, g.ItemGroup, COUNT(*) AS ItemCount, SUM(s.OnHandQty * s.UnitCost) AS OnHandValue
FROM (SELECT i.ItemGroupID, COALESCE(e.InventoryUnitCost, 0) AS UnitCost,
        (SELECT COALESCE(SUM(t.Quantity), 0) FROM InventoryTransaction t WHERE t.EntityID = e.EntityID AND t.ItemID = e.ItemID AND t.TransactionTime < DATE(periodDate) + INTERVAL 1 DAY) AS OnHandQty
      FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID WHERE e.EntityID = entityID) s
LEFT JOIN ItemGroup g ON g.ItemGroupID = s.ItemGroupID
GROUP BY s.ItemGroupID, g.ItemGroup
ORDER BY g.ItemGroup;
