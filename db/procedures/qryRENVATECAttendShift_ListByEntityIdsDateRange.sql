DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ListByEntityIdsDateRange;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_ListByEntityIdsDateRange(IN entityIDList TEXT, IN startDate DATETIME, IN endDate DATETIME)
BEGIN
  -- the active shifts of the entities (comma-separated IDs) that start in the range, then their breaks
  SELECT s.* FROM AttendShift s
  WHERE FIND_IN_SET(s.EntityID, REPLACE(entityIDList, ' ', '')) > 0 AND s.Active = 1 AND s.StartTime >= startDate AND s.StartTime < endDate
  ORDER BY s.EntityID, s.EmployeeID, s.StartTime;
  SELECT b.* FROM AttendShiftBreak b JOIN AttendShift s ON s.AttendShiftID = b.AttendShiftID
  WHERE FIND_IN_SET(s.EntityID, REPLACE(entityIDList, ' ', '')) > 0 AND s.Active = 1 AND s.StartTime >= startDate AND s.StartTime < endDate AND b.Active = 1
  ORDER BY b.AttendShiftID, b.BreakStartTime;
END//
DELIMITER ;
