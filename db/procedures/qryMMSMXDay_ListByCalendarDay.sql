DELIMITER //
CREATE PROCEDURE qryMMSMXDay_ListByCalendarDay(IN entityID BIGINT, IN calendarDay DATETIME, OUT periodOpen DATETIME, OUT periodClose DATETIME)
BEGIN
  SELECT MIN(d.DayOpen), MAX(d.DayClose) INTO periodOpen, periodClose FROM MXDay d WHERE d.EntityID = entityID AND d.CalendarDay = DATE(calendarDay);
  SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType FROM MXDay d WHERE d.EntityID = entityID AND d.CalendarDay = DATE(calendarDay) ORDER BY d.DayOpen;
END//
DELIMITER ;
