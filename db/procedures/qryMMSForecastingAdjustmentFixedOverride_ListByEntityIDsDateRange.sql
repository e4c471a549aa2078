CREATE PROCEDURE qryMMSForecastingAdjustmentFixedOverride_ListByEntityIDsDateRange(IN entityIds TEXT, IN startDate DATETIME, IN endDate DATETIME)
SELECT o.ForecastingAdjustmentFixedOverrideID, o.EntityID, o.`Date`, o.AmountOverride FROM ForecastingAdjustmentFixedOverride o
WHERE FIND_IN_SET(o.EntityID, entityIds) AND DATE(o.`Date`) BETWEEN DATE(startDate) AND DATE(endDate) ORDER BY o.`Date`, o.EntityID;
