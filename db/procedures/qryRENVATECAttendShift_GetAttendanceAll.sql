DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_GetAttendanceAll;
CREATE PROCEDURE qryRENVATECAttendShift_GetAttendanceAll(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the entity's active shifts in the range, with their employees
SELECT s.*, u.EmployeeNumber, u.FirstName, u.LastName FROM AttendShift s LEFT JOIN Users u ON u.EmployeeID = s.EmployeeID
WHERE s.EntityID = entityID AND s.Active = 1 AND IFNULL(s.StartTime, s.RostStartTime) >= startDate AND IFNULL(s.StartTime, s.RostStartTime) < endDate
ORDER BY u.LastName, u.FirstName, s.EmployeeID, IFNULL(s.StartTime, s.RostStartTime);
