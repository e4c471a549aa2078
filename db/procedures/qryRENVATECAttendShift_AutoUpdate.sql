DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_AutoUpdate;
CREATE PROCEDURE qryRENVATECAttendShift_AutoUpdate(IN attendShiftID BIGINT, IN userID BIGINT, IN utcNow DATETIME)
-- a shift not yet authorised is paid as clocked
UPDATE AttendShift s SET s.PayStartTime = IFNULL(s.StartTime, s.PayStartTime), s.PayEndTime = IFNULL(s.EndTime, s.PayEndTime), s.Updated = utcNow, s.UpdatedBy = userID
WHERE s.AttendShiftID = attendShiftID AND s.Authorised = 0;
