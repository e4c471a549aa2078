-- the store's labour hours and cost of the fiscal week per job
CREATE PROCEDURE qryMMSReportData_StoreWTDDailyKPI_3(IN entityId INT, IN fiscalYear VARCHAR(10), IN periodNo INT)
SELECT l.JobID, j.Name AS JobName, SUM(l.Hours) AS LabourHours, SUM(l.ActualCost) AS LabourCost
FROM LabourPay l JOIN PeriodDetail p ON p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo AND l.TradingDay >= p.iPeriodBegin_dt AND l.TradingDay < p.iPeriodEnd_dt + INTERVAL 1 DAY
LEFT JOIN Job j ON j.JobID = l.JobID
WHERE l.EntityID = entityId GROUP BY l.JobID, j.Name ORDER BY j.Name;
