DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_GetAttendanceAll;
CREATE PROCEDURE qryRENVATECAttendShift_GetAttendanceAll(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the entity's active shifts in the range, with their employees and their paid hours less deducted breaks
SELECT s.*, (TIMESTAMPDIFF(SECOND, s.PayStartTime, s.PayEndTime) - IFNULL((SELECT SUM(TIMESTAMPDIFF(SECOND, b.BreakPayStartTime, b.BreakPayEndTime)) FROM AttendShiftBreak b
  WHERE b.AttendShiftID = s.AttendShiftID AND b.Active = 1 AND b.Deduct = 1), 0)) / 3600 AS PayHoursAfterBreak, u.EmployeeNumber, u.FirstName, u.LastName FROM AttendShift s LEFT JOIN Users u ON u.EmployeeID = s.EmployeeID
WHERE s.EntityID = entityID AND s.Active = 1 AND IFNULL(s.StartTime, s.RostStartTime) >= startDate AND IFNULL(s.StartTime, s.RostStartTime) < endDate
ORDER BY u.LastName, u.FirstName, s.EmployeeID, IFNULL(s.StartTime, s.RostStartTime);
