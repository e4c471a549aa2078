DROP PROCEDURE IF EXISTS qryRENVATECAttendShiftBreak_ListByAttendShiftID;
CREATE PROCEDURE qryRENVATECAttendShiftBreak_ListByAttendShiftID(IN attendShiftID BIGINT)
SELECT b.* FROM AttendShiftBreak b WHERE b.AttendShiftID = attendShiftID AND b.Active = 1 ORDER BY b.BreakStartTime;
