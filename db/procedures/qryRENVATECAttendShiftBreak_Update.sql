DROP PROCEDURE IF EXISTS qryRENVATECAttendShiftBreak_Update;
CREATE PROCEDURE qryRENVATECAttendShiftBreak_Update(IN attendShiftBreakID BIGINT, IN rostStart DATETIME, IN rostEnd DATETIME, IN payStart DATETIME, IN payEnd DATETIME,
  IN deduct INT, IN userID BIGINT, IN utcNow DATETIME)
UPDATE AttendShiftBreak b SET b.BreakRostStartTime = rostStart, b.BreakRostEndTime = rostEnd, b.BreakPayStartTime = payStart, b.BreakPayEndTime = payEnd,
  b.Deduct = deduct, b.Updated = utcNow, b.UpdatedBy = userID
WHERE b.AttendShiftBreakID = attendShiftBreakID;
