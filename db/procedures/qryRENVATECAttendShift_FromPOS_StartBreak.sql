DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_FromPOS_StartBreak;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_FromPOS_StartBreak(IN posIdName VARCHAR(50), IN entityID BIGINT, IN breakStartTime DATETIME, IN breakStartTime2 DATETIME, IN deductFromPay INT, IN userID BIGINT, IN utcNow DATETIME)
BEGIN
  DECLARE openShift BIGINT;
  -- a break of the employee's open shift at the entity begins (deducted from pay when deductFromPay is set)
  DECLARE employee BIGINT;
  SET employee = (SELECT p.EmployeeId FROM EmployeePOSId p WHERE p.POSIdName = posIdName AND p.EntityID = entityID);
  SET openShift = (SELECT MAX(s.AttendShiftID) FROM AttendShift s WHERE s.EntityID = entityID AND s.EmployeeID = employee AND s.StartTime <= breakStartTime AND s.EndTime IS NULL);
  INSERT INTO AttendShiftBreak (AttendShiftID, EmployeeID, BreakStartTime, BreakPayStartTime, Deduct, Source, Updated, UpdatedBy)
  SELECT openShift, employee, breakStartTime, breakStartTime2, deductFromPay <> 0, 'POS', utcNow, userID FROM DUAL WHERE openShift IS NOT NULL;
END//
DELIMITER ;
