-- Regenerates the store's adjusted forecast over the days from its forecast and its scales.
CREATE PROCEDURE qryMMSForecastingRollingCache_Update(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
CALL qryMMSForecastingCache_InsertScale(NULL, CAST(entityId AS CHAR), startDate, endDate);
