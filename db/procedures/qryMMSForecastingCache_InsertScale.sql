-- Re-adjusts the listed stores' cached forecast over the days: the forecast raised by the sum of
-- the store's scales (fractions: 0.1 is +10%) that cover the day.
CREATE PROCEDURE qryMMSForecastingCache_InsertScale(IN name VARCHAR(100), IN entityIds TEXT, IN startDateTime DATETIME, IN endDateTime DATETIME)
UPDATE ForecastingCache c
SET c.AdjustedForecastAmount = c.ForecastAmount * (1 + COALESCE((SELECT SUM(s.Scale) FROM ForecastingAdjustmentScale s WHERE s.EntityID = c.EntityID AND DATE(c.IntervalStart) BETWEEN DATE(s.StartDateTime) AND DATE(s.EndDateTime)), 0)),
    c.AdjustedForecastQuantity = c.ForecastQuantity * (1 + COALESCE((SELECT SUM(s.Scale) FROM ForecastingAdjustmentScale s WHERE s.EntityID = c.EntityID AND DATE(c.IntervalStart) BETWEEN DATE(s.StartDateTime) AND DATE(s.EndDateTime)), 0))
WHERE FIND_IN_SET(c.EntityID, entityIds) AND c.IntervalStart >= DATE(startDateTime) AND c.IntervalStart < DATE(endDateTime) + INTERVAL 1 DAY;
