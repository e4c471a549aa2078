CREATE PROCEDURE qryRENVATECLabourPay_CalculateForPayCycle(IN entityID BIGINT, IN employeeID INT, IN startDate DATETIME, IN endDate DATETIME)
SELECT DATE(s.LabourDay) AS TradingDay, s.JobID, SUM(TIMESTAMPDIFF(MINUTE, s.PayStartTime, s.PayEndTime) / 60 * s.PayRate) AS ActualCost
FROM AttendShift s
WHERE s.EntityID = entityID AND s.EmployeeID = employeeID AND s.Active AND s.LabourDay BETWEEN DATE(startDate) AND DATE(endDate)
GROUP BY DATE(s.LabourDay), s.JobID ORDER BY TradingDay, s.JobID;
