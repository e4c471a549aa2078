DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_GetLabourDayDetails;
CREATE PROCEDURE qryRENVATECAttendShift_GetLabourDayDetails(IN attendShiftID BIGINT)
-- the labour day of the shift's entity that holds its start
SELECT d.* FROM AttendShift s JOIN LabourDay d ON d.EntityID = s.EntityID AND d.StartTime <= IFNULL(s.StartTime, s.RostStartTime) AND d.EndTime > IFNULL(s.StartTime, s.RostStartTime)
WHERE s.AttendShiftID = attendShiftID ORDER BY d.StartTime DESC LIMIT 1;
