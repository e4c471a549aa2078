CREATE PROCEDURE qryMMSMXDay_ListByEntityDates(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType FROM MXDay d WHERE d.EntityID = entityID AND d.CalendarDay BETWEEN DATE(startDate) AND DATE(endDate) ORDER BY d.DayOpen;
