CREATE PROCEDURE qryMMSForecastImportInventoryItemDetail_Insert(IN entityID BIGINT, IN businessDay DATETIME, IN intervalStart DATETIME, IN itemCode VARCHAR(50), IN serviceType VARCHAR(50), IN transactionCount INT, IN lastYearCount INT)
INSERT INTO ForecastImportInventoryItemDetail (EntityID, BusinessDay, IntervalStart, ItemCode, ServiceType, TransactionCount, LastYearCount)
VALUES (entityID, DATE(businessDay), intervalStart, itemCode, serviceType, transactionCount, lastYearCount);
