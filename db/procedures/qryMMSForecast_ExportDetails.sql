-- Queues the store's cached forecast intervals of the days from startDate to endDate for export, by the user.
CREATE PROCEDURE qryMMSForecast_ExportDetails(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN userID BIGINT)
INSERT INTO ForecastExportDetail (EntityID, IntervalStart, SalesItemID, ItemID, AdjustedForecastAmount, AdjustedForecastQuantity, UserID, ExportDate)
SELECT c.EntityID, c.IntervalStart, c.SalesItemID, c.ItemID, c.AdjustedForecastAmount, c.AdjustedForecastQuantity, userID, NOW()
FROM ForecastingCache c WHERE c.EntityID = entityId AND c.IntervalStart >= DATE(startDate) AND c.IntervalStart < DATE(endDate) + INTERVAL 1 DAY;
