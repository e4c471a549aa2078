CREATE PROCEDURE qryRENVATECTransactionTrackingData_SelectByEntityIDDateType(IN entityId BIGINT, IN transactionTrackingDataType VARCHAR(50), IN weekEndDate DATETIME)
-- the days of the week that ends on weekEndDate
SELECT t.* FROM TransactionTrackingData t
WHERE t.EntityID = entityId AND t.Type = transactionTrackingDataType AND t.TransactionDate > weekEndDate - INTERVAL 7 DAY AND t.TransactionDate < weekEndDate + INTERVAL 1 DAY
ORDER BY t.TransactionDate;
