DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ListByEntityEmployeeDateRange;
CREATE PROCEDURE qryRENVATECAttendShift_ListByEntityEmployeeDateRange(IN entityID BIGINT, IN employeeId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT s.* FROM AttendShift s
WHERE s.EntityID = entityID AND s.EmployeeID = employeeId AND s.Active = 1 AND s.StartTime >= startDate AND s.StartTime < endDate ORDER BY s.StartTime;
