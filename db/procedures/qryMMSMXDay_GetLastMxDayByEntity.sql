CREATE PROCEDURE qryMMSMXDay_GetLastMxDayByEntity(IN entityID BIGINT)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType FROM MXDay d WHERE d.EntityID = entityID ORDER BY d.DayOpen DESC LIMIT 1;
