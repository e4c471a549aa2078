CREATE PROCEDURE qryMMSMXShift_ListByEntityDates(IN entityID BIGINT, IN startTime DATETIME, IN endTime DATETIME)
SELECT s.* FROM MXShift s WHERE s.EntityID = entityID AND s.ShiftOpen < endTime AND (s.ShiftClose IS NULL OR s.ShiftClose > startTime) ORDER BY s.ShiftOpen;
