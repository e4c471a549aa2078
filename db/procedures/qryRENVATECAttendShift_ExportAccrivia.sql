DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ExportAccrivia;
CREATE PROCEDURE qryRENVATECAttendShift_ExportAccrivia(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN currentTime DATETIME)
-- the entity's paid shifts in the range ended by the current time, hours less deducted breaks
SELECT s.AttendShiftID, s.EntityID, e.StoreNumber, s.EmployeeID, u.EmployeeNumber, u.FirstName, u.LastName, s.JobID, j.Name AS JobName, s.PayStartTime, s.PayEndTime, s.PayRate,
  (TIMESTAMPDIFF(SECOND, s.PayStartTime, s.PayEndTime) - IFNULL((SELECT SUM(TIMESTAMPDIFF(SECOND, b.BreakPayStartTime, b.BreakPayEndTime)) FROM AttendShiftBreak b
     WHERE b.AttendShiftID = s.AttendShiftID AND b.Active = 1 AND b.Deduct = 1), 0)) / 3600.0 AS Hours
FROM AttendShift s LEFT JOIN Users u ON u.EmployeeID = s.EmployeeID LEFT JOIN Job j ON j.JobID = s.JobID LEFT JOIN Entity e ON e.EntityID = s.EntityID
WHERE s.EntityID = entityID AND s.Active = 1 AND s.PayStartTime >= startDate AND s.PayStartTime < endDate AND s.PayEndTime IS NOT NULL AND s.PayEndTime <= currentTime
ORDER BY u.EmployeeNumber, s.PayStartTime;
