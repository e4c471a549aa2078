CREATE PROCEDURE qryMMSMXDay_GetNextMxDayByCalendarDay(IN entityID BIGINT, IN calendarDay DATETIME, IN includeNonTradingDays BOOLEAN)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType FROM MXDay d WHERE d.EntityID = entityID AND d.CalendarDay > DATE(calendarDay) AND (includeNonTradingDays OR d.DayType = 0) ORDER BY d.CalendarDay, d.DayOpen LIMIT 1;
