DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ExportDetail;
CREATE PROCEDURE qryRENVATECAttendShift_ExportDetail(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the entity's paid shifts in the range with each of their breaks
SELECT s.AttendShiftID, s.EmployeeID, u.EmployeeNumber, u.FirstName, u.LastName, s.JobID, s.PayStartTime, s.PayEndTime, b.AttendShiftBreakID, b.BreakPayStartTime, b.BreakPayEndTime, b.Deduct
FROM AttendShift s LEFT JOIN Users u ON u.EmployeeID = s.EmployeeID LEFT JOIN AttendShiftBreak b ON b.AttendShiftID = s.AttendShiftID AND b.Active = 1
WHERE s.EntityID = entityID AND s.Active = 1 AND s.PayStartTime >= startDate AND s.PayStartTime < endDate
ORDER BY u.EmployeeNumber, s.PayStartTime, b.BreakPayStartTime;
