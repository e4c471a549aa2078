CREATE PROCEDURE qryMMSMXShift_CountOpenCashierShiftByEntityDate(IN entityID BIGINT, IN calendarday DATETIME)
SELECT COUNT(*) FROM MXShift s WHERE s.EntityID = entityID AND s.ShiftType = 0 AND DATE(s.BusinessDay) = DATE(calendarday) AND (s.ShiftClose IS NULL OR s.ShiftClose >= '9999-12-31');
