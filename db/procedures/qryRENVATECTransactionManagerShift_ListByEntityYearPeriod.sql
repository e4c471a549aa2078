CREATE PROCEDURE qryRENVATECTransactionManagerShift_ListByEntityYearPeriod(IN entityID BIGINT, IN fiscalYear INT, IN periodNo INT, IN employeeID BIGINT)
SELECT s.* FROM TransactionManagerShift s
WHERE s.EntityID = entityID AND s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo AND s.EmployeeID = employeeID ORDER BY s.ShiftType;
