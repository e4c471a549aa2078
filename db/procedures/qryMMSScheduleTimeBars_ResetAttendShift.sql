DROP PROCEDURE IF EXISTS qryMMSScheduleTimeBars_ResetAttendShift;
CREATE PROCEDURE qryMMSScheduleTimeBars_ResetAttendShift(IN attendShiftID BIGINT)
-- the time bars taken up by the shift are free again
UPDATE ScheduleTimeBars t SET t.AttendShiftID = NULL WHERE t.AttendShiftID = attendShiftID;
