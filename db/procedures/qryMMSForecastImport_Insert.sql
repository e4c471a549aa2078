DELIMITER //
-- The store's imported forecast of the day, replacing the one before with its details and its cached intervals.
CREATE PROCEDURE qryMMSForecastImport_Insert(IN entityID BIGINT, IN businessDay DATETIME, IN generationDate DATETIME, IN sales DECIMAL(19,4), IN transactionCount INT, IN lastYearSales DECIMAL(19,4), IN lastYearTransactionCount INT, IN `readOnly` BOOLEAN, IN forecastBasis VARCHAR(100))
BEGIN
  DELETE c FROM ForecastingCache c WHERE c.EntityID = entityID AND c.IntervalStart >= DATE(businessDay) AND c.IntervalStart < DATE(businessDay) + INTERVAL 1 DAY;
  DELETE d FROM ForecastImportSalesItemDetail d WHERE d.EntityID = entityID AND d.BusinessDay = DATE(businessDay);
  DELETE d FROM ForecastImportInventoryItemDetail d WHERE d.EntityID = entityID AND d.BusinessDay = DATE(businessDay);
  REPLACE INTO ForecastImport (EntityID, BusinessDay, GenerationDate, Sales, TransactionCount, LastYearSales, LastYearTransactionCount, `ReadOnly`, ForecastBasis)
  VALUES (entityID, DATE(businessDay), generationDate, sales, transactionCount, lastYearSales, lastYearTransactionCount, COALESCE(`readOnly`, 0), forecastBasis);
END//
DELIMITER ;
