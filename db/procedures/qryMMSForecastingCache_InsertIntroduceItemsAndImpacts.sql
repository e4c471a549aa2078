-- Forecasts each introduced item at its stores over its days from its mirror (copy) item's cached
-- forecast over the copy days, day for day, raised by its scale (a fraction: 0.2 is +20%).
CREATE PROCEDURE qryMMSForecastingCache_InsertIntroduceItemsAndImpacts(IN introduceItemIds TEXT, IN entityIds TEXT)
INSERT INTO ForecastingCache (EntityID, IntervalStart, SalesItemID, ItemID, ForecastAmount, ForecastQuantity, AdjustedForecastAmount, AdjustedForecastQuantity)
SELECT c.EntityID, c.IntervalStart + INTERVAL DATEDIFF(i.IntroduceDateStart, i.CopyDateStart) DAY, i.SalesItemID, c.ItemID,
       c.ForecastAmount * (1 + i.Scale), c.ForecastQuantity * (1 + i.Scale), c.AdjustedForecastAmount * (1 + i.Scale), c.AdjustedForecastQuantity * (1 + i.Scale)
FROM ForecastingIntroduceItem i
JOIN ForecastingIntroduceItemEntity ie ON ie.ForecastingIntroduceItemID = i.ForecastingIntroduceItemID
JOIN ForecastingCache c ON c.EntityID = ie.EntityID AND c.SalesItemID = i.CopySalesItemID
  AND c.IntervalStart >= DATE(i.CopyDateStart) AND c.IntervalStart < DATE(i.CopyDateEnd) + INTERVAL 1 DAY
WHERE FIND_IN_SET(i.ForecastingIntroduceItemID, introduceItemIds) AND FIND_IN_SET(ie.EntityID, entityIds)
  AND c.IntervalStart + INTERVAL DATEDIFF(i.IntroduceDateStart, i.CopyDateStart) DAY < DATE(i.IntroduceDateEnd) + INTERVAL 1 DAY
ON DUPLICATE KEY UPDATE ForecastAmount = VALUES(ForecastAmount), ForecastQuantity = VALUES(ForecastQuantity),
  AdjustedForecastAmount = VALUES(AdjustedForecastAmount), AdjustedForecastQuantity = VALUES(AdjustedForecastQuantity);
