CREATE PROCEDURE qryMMSActionItemInstance_GetByForecastFixed(IN entityId BIGINT, IN forecastDate DATETIME)
-- The store's action item instance on the forecast day whose action item fixes the forecast (has a forecast adjustment type); 0 when none
SELECT IFNULL(MIN(i.ActionItemInstanceID), 0) FROM ActionItemInstance i JOIN ActionItem a ON a.ActionItemID = i.ActionItemID
WHERE i.EntityID = entityId AND i.ActionItemDate >= DATE(forecastDate) AND i.ActionItemDate < DATE(forecastDate) + INTERVAL 1 DAY AND a.ForecastAdjustmentTypeID <> 0;
