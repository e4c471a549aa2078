CREATE PROCEDURE qryMMSMXDay_GetPreviousMxDayForTradingTime(IN entityID BIGINT, IN tradingDate DATETIME, IN includeNonTradingDays BOOLEAN)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType FROM MXDay d WHERE d.EntityID = entityID AND d.DayClose <= tradingDate AND (includeNonTradingDays OR d.DayType = 0) ORDER BY d.DayOpen DESC LIMIT 1;
