CREATE PROCEDURE qryMMSForecastingIntroduceItem_ListByEntityIDDate(IN entityId BIGINT, IN selectedDate DATETIME)
SELECT i.*, ie.EntityID FROM ForecastingIntroduceItem i JOIN ForecastingIntroduceItemEntity ie ON ie.ForecastingIntroduceItemID = i.ForecastingIntroduceItemID
WHERE ie.EntityID = entityId AND DATE(selectedDate) BETWEEN DATE(i.IntroduceDateStart) AND DATE(i.IntroduceDateEnd) ORDER BY i.Name;
