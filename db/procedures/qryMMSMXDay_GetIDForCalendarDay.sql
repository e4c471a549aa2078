CREATE PROCEDURE qryMMSMXDay_GetIDForCalendarDay(IN entityID BIGINT, IN calendarDay DATETIME, OUT mxDayID BIGINT)
SET mxDayID = (SELECT d.MXDayID FROM MXDay d WHERE d.EntityID = entityID AND d.CalendarDay = DATE(calendarDay) ORDER BY d.DayOpen LIMIT 1);
