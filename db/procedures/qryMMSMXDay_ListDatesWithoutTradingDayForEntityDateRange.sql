CREATE PROCEDURE qryMMSMXDay_ListDatesWithoutTradingDayForEntityDateRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
WITH RECURSIVE days (CalendarDay) AS (SELECT DATE(startDate) UNION ALL SELECT CalendarDay + INTERVAL 1 DAY FROM days WHERE CalendarDay < DATE(endDate))
SELECT CAST(x.CalendarDay AS DATETIME) AS CalendarDay FROM days x
WHERE NOT EXISTS (SELECT 1 FROM MXDay d WHERE d.EntityID = entityID AND d.CalendarDay = x.CalendarDay AND d.DayType = 0) ORDER BY x.CalendarDay;
