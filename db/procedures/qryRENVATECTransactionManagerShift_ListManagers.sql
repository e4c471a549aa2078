CREATE PROCEDURE qryRENVATECTransactionManagerShift_ListManagers(IN entityID BIGINT, IN fiscalYear INT, IN periodNo INT)
SELECT s.EmployeeID, u.UserID, u.FirstName, u.LastName, u.DisplayName, u.EmployeeNumber
FROM TransactionManagerShift s LEFT JOIN Users u ON u.EmployeeID = s.EmployeeID
WHERE s.EntityID = entityID AND s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo ORDER BY u.LastName, u.FirstName, s.EmployeeID;
