-- Whether a day of the range whose store forecast, raised by scale (a fraction: 0.1 is +10%), passes the store's daily limit.
CREATE PROCEDURE qryMMSForecastingAdjustment_IsOverLimit(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN scale DOUBLE)
SELECT EXISTS (
  SELECT 1 FROM ForecastingCache c JOIN ForecastingAdjustmentLimit l ON l.EntityID = c.EntityID
  WHERE c.EntityID = entityId AND c.SalesItemID = 0 AND c.ItemID = 0 AND c.IntervalStart >= DATE(startDate) AND c.IntervalStart < DATE(endDate) + INTERVAL 1 DAY
  GROUP BY DATE(c.IntervalStart), l.MaxDailyForecast HAVING SUM(c.AdjustedForecastAmount) * (1 + scale) > l.MaxDailyForecast) AS IsOverLimit;
