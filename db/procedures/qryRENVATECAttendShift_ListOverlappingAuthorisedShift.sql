DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ListOverlappingAuthorisedShift;
CREATE PROCEDURE qryRENVATECAttendShift_ListOverlappingAuthorisedShift(IN attendShiftID BIGINT, IN entityID BIGINT, IN employeeID BIGINT, IN payStartTime DATETIME, IN payEndTime DATETIME)
-- the employee's other authorised shifts at the entity whose paid time overlaps the range
SELECT s.* FROM AttendShift s
WHERE s.EntityID = entityID AND s.EmployeeID = employeeID AND s.AttendShiftID <> attendShiftID AND s.Active = 1 AND s.Authorised = 1
  AND s.PayStartTime < payEndTime AND s.PayEndTime > payStartTime ORDER BY s.PayStartTime;
