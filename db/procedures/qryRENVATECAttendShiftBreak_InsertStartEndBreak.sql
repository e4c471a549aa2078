DROP PROCEDURE IF EXISTS qryRENVATECAttendShiftBreak_InsertStartEndBreak;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShiftBreak_InsertStartEndBreak(IN attendShiftID BIGINT, IN breakStartTime DATETIME, IN breakEndTime DATETIME,
  IN breakRostStartTime DATETIME, IN breakRostEndTime DATETIME, IN breakPayStartTime DATETIME, IN breakPayEndTime DATETIME, IN deduct BOOLEAN,
  IN userID BIGINT, IN utcNow DATETIME, IN attendShiftBreakID BIGINT, IN employeeID BIGINT)
BEGIN
  -- a break of the shift with its start and end; the break of that ID when it is already stored; the shift's employee when none is given
  IF EXISTS (SELECT 1 FROM AttendShiftBreak b WHERE b.AttendShiftBreakID = attendShiftBreakID) THEN
    UPDATE AttendShiftBreak b SET b.BreakStartTime = breakStartTime, b.BreakEndTime = breakEndTime, b.BreakRostStartTime = breakRostStartTime,
      b.BreakRostEndTime = breakRostEndTime, b.BreakPayStartTime = breakPayStartTime, b.BreakPayEndTime = breakPayEndTime, b.Deduct = deduct,
      b.Active = 1, b.Updated = utcNow, b.UpdatedBy = userID
    WHERE b.AttendShiftBreakID = attendShiftBreakID;
  ELSE
    INSERT INTO AttendShiftBreak (AttendShiftID, EmployeeID, BreakStartTime, BreakEndTime, BreakRostStartTime, BreakRostEndTime, BreakPayStartTime, BreakPayEndTime,
      Deduct, Active, Updated, UpdatedBy)
    SELECT s.AttendShiftID, IF(employeeID > 0, employeeID, s.EmployeeID), breakStartTime, breakEndTime, breakRostStartTime, breakRostEndTime, breakPayStartTime, breakPayEndTime,
      deduct, 1, utcNow, userID
    FROM AttendShift s WHERE s.AttendShiftID = attendShiftID;
  END IF;
END//
DELIMITER ;
