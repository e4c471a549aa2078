-- An interval's forecast sales (of one service type) added to the store's forecast cache.
CREATE PROCEDURE qryMMSForecastImportMetricDetail_Insert(IN entityID BIGINT, IN businessDay DATETIME, IN intervalStart DATETIME, IN serviceType VARCHAR(50), IN sales DECIMAL(19,4), IN transactionCount INT, IN lastYearSales DECIMAL(19,4), IN lastYearTransactionCount INT)
INSERT INTO ForecastingCache (EntityID, IntervalStart, ForecastAmount, AdjustedForecastAmount) VALUES (entityID, intervalStart, sales, sales)
ON DUPLICATE KEY UPDATE ForecastAmount = ForecastAmount + VALUES(ForecastAmount), AdjustedForecastAmount = AdjustedForecastAmount + VALUES(AdjustedForecastAmount);
