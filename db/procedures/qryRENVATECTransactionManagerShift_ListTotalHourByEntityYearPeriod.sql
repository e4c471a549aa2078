CREATE PROCEDURE qryRENVATECTransactionManagerShift_ListTotalHourByEntityYearPeriod(IN entityID BIGINT, IN fiscalYear INT, IN periodNo INT)
SELECT s.EmployeeID, s.EntityID, s.FiscalYear, s.PeriodNo,
  SUM(s.Shift1 + s.Shift2 + s.Shift3 + s.Shift4 + s.Shift5 + s.Shift6 + s.Shift7 + s.Shift8 + s.Shift9 + s.Shift10 + s.Shift11 + s.Shift12 + s.Shift13 + s.Shift14) AS TotalHours
FROM TransactionManagerShift s
WHERE s.EntityID = entityID AND s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo
GROUP BY s.EmployeeID, s.EntityID, s.FiscalYear, s.PeriodNo ORDER BY s.EmployeeID;
