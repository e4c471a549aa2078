CREATE PROCEDURE qryMMSMXDay_GetForCalendarDay_ReturnDay(IN entityID BIGINT, IN startCalendarDay DATETIME)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType FROM MXDay d WHERE d.EntityID = entityID AND d.CalendarDay = DATE(startCalendarDay) ORDER BY d.DayOpen LIMIT 1;
