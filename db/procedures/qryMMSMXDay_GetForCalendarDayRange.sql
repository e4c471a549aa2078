CREATE PROCEDURE qryMMSMXDay_GetForCalendarDayRange(IN entityID BIGINT, IN startCalendarDay DATETIME, IN endCalendarDay DATETIME, OUT startTime DATETIME, OUT endTime DATETIME)
SELECT MIN(d.DayOpen), MAX(d.DayClose) INTO startTime, endTime FROM MXDay d
WHERE d.EntityID = entityID AND d.CalendarDay BETWEEN DATE(startCalendarDay) AND DATE(endCalendarDay);
