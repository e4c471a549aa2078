CREATE PROCEDURE qryRENVATECTransactionManagerShift_Insert(IN entityID BIGINT, IN fiscalYear INT, IN periodNo INT, IN employeeID BIGINT)
INSERT INTO TransactionManagerShift (EntityID, FiscalYear, PeriodNo, EmployeeID) VALUES (entityID, fiscalYear, periodNo, employeeID);
