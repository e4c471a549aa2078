CREATE PROCEDURE Forecast_GetForecastsWithManagerAdjustmentsByDate(IN businessDay DATETIME)
SELECT f.Id, f.EntityId, e.StoreNumber, f.BusinessDay, f.ExternalGenerationDate, f.Sales, f.TransactionCount, f.LastYearSales, f.LastYearTransactionCount, f.`ReadOnly`, f.ForecastBasis
FROM Forecast f LEFT JOIN Entity e ON e.EntityID = f.EntityId
WHERE EXISTS (SELECT 1 FROM ForecastManagerAdjustment a WHERE a.ForecastId = f.Id AND a.AdjustedDate >= DATE(businessDay) AND a.AdjustedDate < DATE_ADD(DATE(businessDay), INTERVAL 1 DAY))
ORDER BY f.EntityId, f.BusinessDay, f.Id;
