DROP PROCEDURE IF EXISTS qryMMSSchedule_GetInfo;
CREATE PROCEDURE qryMMSSchedule_GetInfo(IN entityID BIGINT, IN employeeId BIGINT)
-- the employee's rostered shifts at the entity, earliest first
SELECT s.AttendShiftID, s.EntityID, s.EmployeeID, s.JobID, s.RostStartTime, s.RostEndTime FROM AttendShift s
WHERE s.EntityID = entityID AND s.EmployeeID = employeeId AND s.Active = 1 AND s.RostStartTime IS NOT NULL ORDER BY s.RostStartTime;
