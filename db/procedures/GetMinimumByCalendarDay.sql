CREATE PROCEDURE GetMinimumByCalendarDay(IN entityID BIGINT, IN calendarDay DATETIME)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType FROM MXDay d WHERE d.EntityID = entityID AND d.CalendarDay = DATE(calendarDay) ORDER BY d.DayOpen LIMIT 1;
