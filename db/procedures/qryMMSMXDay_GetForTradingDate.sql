CREATE PROCEDURE qryMMSMXDay_GetForTradingDate(IN entityID BIGINT, IN tradingDate DATETIME, IN includeNonTradingDays BOOLEAN)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose FROM MXDay d
WHERE d.EntityID = entityID AND tradingDate >= d.DayOpen AND tradingDate <= d.DayClose AND (includeNonTradingDays OR d.DayType = 0)
ORDER BY d.DayOpen DESC LIMIT 1;
