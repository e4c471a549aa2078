CREATE PROCEDURE qryMMSMXDay_GetForCalendarDay(IN entityID BIGINT, IN startCalendarDay DATETIME, OUT startTime DATETIME, OUT endTime DATETIME)
SELECT MIN(d.DayOpen), MAX(d.DayClose) INTO startTime, endTime FROM MXDay d WHERE d.EntityID = entityID AND d.CalendarDay = DATE(startCalendarDay);
