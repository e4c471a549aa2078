CREATE PROCEDURE qryMMSForecastingAdjustmentScale_ListByEntityIDDate(IN entityId BIGINT, IN selectedDate DATETIME)
SELECT s.* FROM ForecastingAdjustmentScale s WHERE s.EntityID = entityId AND DATE(selectedDate) BETWEEN DATE(s.StartDateTime) AND DATE(s.EndDateTime) ORDER BY s.Name;
