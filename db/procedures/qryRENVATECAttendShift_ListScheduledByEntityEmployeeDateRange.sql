DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ListScheduledByEntityEmployeeDateRange;
CREATE PROCEDURE qryRENVATECAttendShift_ListScheduledByEntityEmployeeDateRange(IN entityID BIGINT, IN employeeId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the employee's rostered shifts at the entity that start in the range
SELECT s.* FROM AttendShift s
WHERE s.EntityID = entityID AND s.EmployeeID = employeeId AND s.Active = 1 AND s.RostStartTime >= startDate AND s.RostStartTime < endDate ORDER BY s.RostStartTime;
