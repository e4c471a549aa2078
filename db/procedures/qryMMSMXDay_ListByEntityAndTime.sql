CREATE PROCEDURE qryMMSMXDay_ListByEntityAndTime(IN entityID BIGINT, IN time DATETIME)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType FROM MXDay d WHERE d.EntityID = entityID AND time >= d.DayOpen AND time <= d.DayClose ORDER BY d.DayOpen;
