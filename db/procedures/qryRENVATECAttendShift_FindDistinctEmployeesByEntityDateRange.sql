DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_FindDistinctEmployeesByEntityDateRange;
CREATE PROCEDURE qryRENVATECAttendShift_FindDistinctEmployeesByEntityDateRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT DISTINCT s.EmployeeID FROM AttendShift s
WHERE s.EntityID = entityID AND s.Active = 1 AND IFNULL(s.StartTime, s.RostStartTime) >= startDate AND IFNULL(s.StartTime, s.RostStartTime) < endDate ORDER BY s.EmployeeID;
