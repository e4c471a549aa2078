-- The store's forecast (ForecastingCache) summed per interval of `interval` minutes from the start
-- day (0: one total over the range, divided by its days when filter is 0, the average day), per
-- item when items are listed (else the store's own rows, item 0, not those of introduced items); forecastOnly reads the unadjusted forecast.
CREATE PROCEDURE qryMMSForecast_ListProjections(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN `interval` INT, IN measureList TEXT, IN salesItemIds TEXT, IN itemIds TEXT, IN filter INT, IN byServiceType BOOLEAN, IN getCurrentDayActualSales BOOLEAN, IN forecastOnly BOOLEAN, IN brandId BIGINT)
SELECT IF(COALESCE(itemIds, '') = '' AND COALESCE(salesItemIds, '') = '', 0, c.ItemID) AS ItemID,
       SUM(IF(forecastOnly, c.ForecastAmount, c.AdjustedForecastAmount)) / IF(`interval` = 0 AND filter = 0, DATEDIFF(endDate, startDate) + 1, 1) AS AdjustedForecastAmount,
       SUM(IF(forecastOnly, c.ForecastQuantity, c.AdjustedForecastQuantity)) / IF(`interval` = 0 AND filter = 0, DATEDIFF(endDate, startDate) + 1, 1) AS AdjustedForecastQuantity
FROM ForecastingCache c
WHERE c.EntityID = entityId AND c.IntervalStart >= DATE(startDate) AND c.IntervalStart < DATE(endDate) + INTERVAL 1 DAY
  AND (COALESCE(salesItemIds, '') = '' OR FIND_IN_SET(c.SalesItemID, salesItemIds))
  AND (COALESCE(itemIds, '') = '' OR FIND_IN_SET(c.ItemID, itemIds))
  AND (COALESCE(itemIds, '') <> '' OR COALESCE(salesItemIds, '') <> '' OR (c.SalesItemID = 0 AND c.ItemID = 0))
GROUP BY IF(`interval` = 0, 0, FLOOR(TIMESTAMPDIFF(MINUTE, DATE(startDate), c.IntervalStart) / `interval`)), 1
ORDER BY MIN(c.IntervalStart), 1;
