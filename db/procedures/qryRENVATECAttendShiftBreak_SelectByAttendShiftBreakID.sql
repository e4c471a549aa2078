DROP PROCEDURE IF EXISTS qryRENVATECAttendShiftBreak_SelectByAttendShiftBreakID;
CREATE PROCEDURE qryRENVATECAttendShiftBreak_SelectByAttendShiftBreakID(IN attendShiftBreakID BIGINT)
SELECT b.* FROM AttendShiftBreak b WHERE b.AttendShiftBreakID = attendShiftBreakID;
