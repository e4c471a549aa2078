DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_Select_ByAttendShiftID;
CREATE PROCEDURE qryRENVATECAttendShift_Select_ByAttendShiftID(IN attendShiftID BIGINT)
SELECT s.* FROM AttendShift s WHERE s.AttendShiftID = attendShiftID;
