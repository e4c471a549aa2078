DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_UpdatePayRate;
CREATE PROCEDURE qryRENVATECAttendShift_UpdatePayRate(IN attendShiftID BIGINT, IN payRate DOUBLE, IN userID BIGINT, IN utcNow DATETIME)
UPDATE AttendShift s SET s.PayRate = payRate, s.Updated = utcNow, s.UpdatedBy = userID WHERE s.AttendShiftID = attendShiftID;
