CREATE PROCEDURE qryMMSMXDayShift_ListByEntityDates(IN entityID BIGINT, IN startTime DATETIME, IN endTime DATETIME)
SELECT s.*, d.EntityID FROM MXDayShift s JOIN MXDay d ON d.MXDayID = s.MXDayID WHERE d.EntityID = entityID AND s.ShiftOpen < endTime AND s.ShiftClose > startTime ORDER BY s.ShiftOpen;
