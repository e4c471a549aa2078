CREATE PROCEDURE RetrieveDaysByRange(IN entityID BIGINT, IN startTime DATETIME, IN endTime DATETIME)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType FROM MXDay d WHERE d.EntityID = entityID AND d.DayOpen < endTime AND d.DayClose > startTime ORDER BY d.DayOpen;
