DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_GetTotalHoursByEntityDateRange;
CREATE PROCEDURE qryRENVATECAttendShift_GetTotalHoursByEntityDateRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- paid hours of the entity's active shifts that start in the range, less their deducted breaks
SELECT SUM(TIMESTAMPDIFF(SECOND, s.PayStartTime, s.PayEndTime)
  - IFNULL((SELECT SUM(TIMESTAMPDIFF(SECOND, b.BreakPayStartTime, b.BreakPayEndTime)) FROM AttendShiftBreak b
            WHERE b.AttendShiftID = s.AttendShiftID AND b.Active = 1 AND b.Deduct = 1), 0)) / 3600.0 AS Hours
FROM AttendShift s
WHERE s.EntityID = entityID AND s.Active = 1 AND s.PayStartTime >= startDate AND s.PayStartTime < endDate AND s.PayEndTime IS NOT NULL;
