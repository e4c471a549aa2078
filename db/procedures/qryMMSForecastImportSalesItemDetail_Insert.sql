CREATE PROCEDURE qryMMSForecastImportSalesItemDetail_Insert(IN entityID BIGINT, IN businessDay DATETIME, IN intervalStart DATETIME, IN salesItemCode VARCHAR(50), IN serviceType VARCHAR(50), IN lastYearCount DECIMAL(19,4), IN transactionCount DECIMAL(19,4))
INSERT INTO ForecastImportSalesItemDetail (EntityID, BusinessDay, IntervalStart, SalesItemCode, ServiceType, TransactionCount, LastYearCount)
VALUES (entityID, DATE(businessDay), intervalStart, salesItemCode, serviceType, transactionCount, lastYearCount);
