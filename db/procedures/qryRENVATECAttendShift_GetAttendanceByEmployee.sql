DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_GetAttendanceByEmployee;
CREATE PROCEDURE qryRENVATECAttendShift_GetAttendanceByEmployee(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN employeeNumber VARCHAR(50))
SELECT s.*, u.EmployeeNumber, u.FirstName, u.LastName FROM AttendShift s JOIN Users u ON u.EmployeeID = s.EmployeeID
WHERE s.EntityID = entityID AND u.EmployeeNumber = employeeNumber AND s.Active = 1
  AND IFNULL(s.StartTime, s.RostStartTime) >= startDate AND IFNULL(s.StartTime, s.RostStartTime) < endDate
ORDER BY IFNULL(s.StartTime, s.RostStartTime);
