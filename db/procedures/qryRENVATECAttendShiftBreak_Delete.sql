DROP PROCEDURE IF EXISTS qryRENVATECAttendShiftBreak_Delete;
CREATE PROCEDURE qryRENVATECAttendShiftBreak_Delete(IN attendShiftBreakID BIGINT, IN userID BIGINT, IN utcNow DATETIME)
UPDATE AttendShiftBreak b SET b.Active = 0, b.Updated = utcNow, b.UpdatedBy = userID WHERE b.AttendShiftBreakID = attendShiftBreakID AND b.Active = 1;
