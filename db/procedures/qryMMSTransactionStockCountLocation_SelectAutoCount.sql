CREATE PROCEDURE qryMMSTransactionStockCountLocation_SelectAutoCount(IN entityID BIGINT, IN countTypeID INT)
-- The store's items in use and counted whose count types (a bit per count type: the store's own, else its default) take the type given, with their count units.
SELECT e.EntityID, e.ItemID, e.StockTakeUnit1 AS StockUnit1, i.StocktakeUnit2 AS StockUnit2, e.InventoryUnit AS StockUnit3, i.StocktakeUnit4 AS StockUnit4, TRUE AS Apply
FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.EntityID = entityID AND e.InUse AND e.PerformStockCount AND (COALESCE(NULLIF(e.CountTypeSpecific, 0), e.CountTypeDefault, 0) & (1 << countTypeID)) <> 0
ORDER BY i.Description;
