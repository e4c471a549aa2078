DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ListEmployeeIDsByEntityDateRange;
CREATE PROCEDURE qryRENVATECAttendShift_ListEmployeeIDsByEntityDateRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the employees with an active shift at the entity paid from within the range
SELECT DISTINCT s.EmployeeID FROM AttendShift s
WHERE s.EntityID = entityID AND s.Active = 1 AND s.PayStartTime >= startDate AND s.PayStartTime <= endDate
ORDER BY s.EmployeeID;
