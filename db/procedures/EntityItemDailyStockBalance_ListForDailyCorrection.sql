CREATE PROCEDURE EntityItemDailyStockBalance_ListForDailyCorrection(IN entityID BIGINT)
-- The store's items whose balances (or corrections) are behind the days sent for the store.
SELECT i.EntityID, i.ItemID, i.LastBusinessDay, i.LastSentCorrectionBusinessDay, e.LastSentBusinessDay AS EntityLastSentBusinessDay
FROM EntityItemDailyStockBalance i JOIN EntityDailyStockBalance e ON e.EntityID = i.EntityID
WHERE i.EntityID = entityID AND GREATEST(i.LastBusinessDay, i.LastSentCorrectionBusinessDay) < e.LastSentBusinessDay
ORDER BY i.ItemID;
