-- The ids of the adjustments of a type (1 introduced items, 2 scales, 3 fixed overrides, as the adjustment import's types) that touch the range.
CREATE PROCEDURE qryMMSForecastingAdjustment_ListByDateRange(IN type INT, IN startDate DATETIME, IN endDate DATETIME)
SELECT i.ForecastingIntroduceItemID AS ForecastingAdjustmentID FROM ForecastingIntroduceItem i
WHERE type = 1 AND DATE(i.IntroduceDateStart) <= DATE(endDate) AND DATE(i.IntroduceDateEnd) >= DATE(startDate)
UNION ALL
SELECT s.ForecastingAdjustmentScaleID FROM ForecastingAdjustmentScale s
WHERE type = 2 AND DATE(s.StartDateTime) <= DATE(endDate) AND DATE(s.EndDateTime) >= DATE(startDate)
UNION ALL
SELECT o.ForecastingAdjustmentFixedOverrideID FROM ForecastingAdjustmentFixedOverride o
WHERE type = 3 AND DATE(o.`Date`) BETWEEN DATE(startDate) AND DATE(endDate)
ORDER BY 1;
