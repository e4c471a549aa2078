DROP PROCEDURE IF EXISTS qryRENVATECAttendShiftBreak_UpdateFull;
CREATE PROCEDURE qryRENVATECAttendShiftBreak_UpdateFull(IN attendShiftBreakID BIGINT, IN attendShiftID BIGINT, IN employeeID BIGINT, IN breakStartTime DATETIME,
  IN breakEndTime DATETIME, IN active BOOLEAN, IN source VARCHAR(50), IN breakRostStartTime DATETIME, IN breakRostEndTime DATETIME, IN breakPayStartTime DATETIME,
  IN breakPayEndTime DATETIME, IN deduct BOOLEAN, IN userID BIGINT, IN utcNow DATETIME)
UPDATE AttendShiftBreak b SET b.AttendShiftID = attendShiftID, b.EmployeeID = employeeID, b.BreakStartTime = breakStartTime, b.BreakEndTime = breakEndTime,
  b.Active = active, b.Source = source, b.BreakRostStartTime = breakRostStartTime, b.BreakRostEndTime = breakRostEndTime, b.BreakPayStartTime = breakPayStartTime,
  b.BreakPayEndTime = breakPayEndTime, b.Deduct = deduct, b.Updated = utcNow, b.UpdatedBy = userID
WHERE b.AttendShiftBreakID = attendShiftBreakID;
