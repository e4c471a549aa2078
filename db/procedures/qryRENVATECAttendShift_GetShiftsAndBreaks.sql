DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_GetShiftsAndBreaks;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_GetShiftsAndBreaks(IN entityId BIGINT, IN employeeId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
BEGIN
  -- the employee's active shifts at the entity that start in the range, then their breaks
  SELECT s.* FROM AttendShift s
  WHERE s.EntityID = entityId AND s.EmployeeID = employeeId AND s.Active = 1 AND s.StartTime >= startDate AND s.StartTime <= endDate ORDER BY s.StartTime;
  SELECT b.* FROM AttendShiftBreak b JOIN AttendShift s ON s.AttendShiftID = b.AttendShiftID
  WHERE s.EntityID = entityId AND s.EmployeeID = employeeId AND s.Active = 1 AND s.StartTime >= startDate AND s.StartTime <= endDate AND b.Active = 1
  ORDER BY b.BreakStartTime;
END//
DELIMITER ;
