DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ExportFromLabourPayAllocation;
CREATE PROCEDURE qryRENVATECAttendShift_ExportFromLabourPayAllocation(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the entity's allocated labour pay in the range, per employee, trading day and job
SELECT p.EntityID, p.EmployeeID, u.EmployeeNumber, u.FirstName, u.LastName, p.TradingDay, p.JobID, j.Name AS JobName, p.ActualCost
FROM LabourPay p LEFT JOIN Users u ON u.EmployeeID = p.EmployeeID LEFT JOIN Job j ON j.JobID = p.JobID
WHERE p.EntityID = entityID AND p.TradingDay >= startDate AND p.TradingDay < endDate
ORDER BY u.EmployeeNumber, p.TradingDay, p.JobID;
