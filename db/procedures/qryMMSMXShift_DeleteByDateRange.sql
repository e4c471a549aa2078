CREATE PROCEDURE qryMMSMXShift_DeleteByDateRange(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
DELETE s FROM MXShift s WHERE s.EntityID = entityId AND s.ShiftOpen >= startDate AND s.ShiftOpen < endDate;
