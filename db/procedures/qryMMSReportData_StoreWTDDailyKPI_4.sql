-- the store's labour hours and cost of the fiscal week per employee
CREATE PROCEDURE qryMMSReportData_StoreWTDDailyKPI_4(IN entityId INT, IN fiscalYear VARCHAR(10), IN periodNo INT)
SELECT l.EmployeeID, SUM(l.Hours) AS LabourHours, SUM(l.ActualCost) AS LabourCost
FROM LabourPay l JOIN PeriodDetail p ON p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo AND l.TradingDay >= p.iPeriodBegin_dt AND l.TradingDay < p.iPeriodEnd_dt + INTERVAL 1 DAY
WHERE l.EntityID = entityId GROUP BY l.EmployeeID ORDER BY l.EmployeeID;
