DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_CheckIfClockedIn;
CREATE PROCEDURE qryRENVATECAttendShift_CheckIfClockedIn(IN employeeID BIGINT, IN currentTime DATETIME)
-- whether the employee has an active shift clocked in by the time and not clocked out
SELECT EXISTS (SELECT 1 FROM AttendShift s WHERE s.EmployeeID = employeeID AND s.Active = 1 AND s.StartTime <= currentTime AND s.EndTime IS NULL) AS ClockedIn;
