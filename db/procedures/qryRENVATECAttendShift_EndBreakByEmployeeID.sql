DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_EndBreakByEmployeeID;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_EndBreakByEmployeeID(IN employeeID BIGINT, IN entityID BIGINT, IN breakEndTime DATETIME, IN breakEndTime2 DATETIME, IN deductFromPay INT, IN userID BIGINT, IN utcNow DATETIME)
BEGIN
  DECLARE openShift BIGINT;
  -- the open break of the employee's open shift at the entity ends (deducted from pay when deductFromPay is set)
  DECLARE employee BIGINT DEFAULT employeeID;
  SET openShift = (SELECT MAX(s.AttendShiftID) FROM AttendShift s WHERE s.EntityID = entityID AND s.EmployeeID = employee AND s.StartTime <= breakEndTime AND s.EndTime IS NULL);
  UPDATE AttendShiftBreak b SET b.BreakEndTime = breakEndTime, b.BreakPayEndTime = breakEndTime2, b.Deduct = deductFromPay <> 0, b.Updated = utcNow, b.UpdatedBy = userID
  WHERE b.AttendShiftID = openShift AND b.Active = 1 AND b.BreakEndTime IS NULL AND b.BreakStartTime <= breakEndTime;
END//
DELIMITER ;
