-- Sets the read-only flag of the store's forecasts from the day localTime names (MM-dd-yyyy) to endDate.
CREATE PROCEDURE Forecast_UpdateReadOnlyFlag(IN entityId BIGINT, IN `localTime` VARCHAR(10), IN endDate DATETIME, IN value4 BOOLEAN)
UPDATE Forecast f SET f.`ReadOnly` = value4
WHERE f.EntityId = entityId AND DATE(f.BusinessDay) BETWEEN STR_TO_DATE(`localTime`, '%m-%d-%Y') AND DATE(endDate);
