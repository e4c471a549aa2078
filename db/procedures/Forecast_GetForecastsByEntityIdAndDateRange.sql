CREATE PROCEDURE Forecast_GetForecastsByEntityIdAndDateRange(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT f.Id, f.EntityId, e.StoreNumber, f.BusinessDay, f.ExternalGenerationDate, f.Sales, f.TransactionCount, f.LastYearSales, f.LastYearTransactionCount, f.`ReadOnly`, f.ForecastBasis
FROM Forecast f LEFT JOIN Entity e ON e.EntityID = f.EntityId
WHERE f.EntityId = entityId AND f.BusinessDay >= startDate AND f.BusinessDay < endDate
ORDER BY f.BusinessDay, f.Id;
