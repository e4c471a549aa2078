DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_Unauthorise;
CREATE PROCEDURE qryRENVATECAttendShift_Unauthorise(IN attendShiftID BIGINT, IN userID BIGINT, IN utcNow DATETIME)
UPDATE AttendShift s SET s.Authorised = 0, s.Updated = utcNow, s.UpdatedBy = userID WHERE s.AttendShiftID = attendShiftID AND s.Authorised = 1;
