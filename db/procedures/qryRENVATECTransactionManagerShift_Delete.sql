CREATE PROCEDURE qryRENVATECTransactionManagerShift_Delete(IN entityID BIGINT, IN fiscalYear INT, IN periodNo INT, IN employeeID BIGINT)
DELETE FROM TransactionManagerShift WHERE TransactionManagerShift.EntityID = entityID AND TransactionManagerShift.FiscalYear = fiscalYear AND TransactionManagerShift.PeriodNo = periodNo AND TransactionManagerShift.EmployeeID = employeeID;
