DROP PROCEDURE IF EXISTS qryRENVATECPayrollEmployees_ListBySystemID;
CREATE PROCEDURE qryRENVATECPayrollEmployees_ListBySystemID(IN employeeID BIGINT)
SELECT p.* FROM PayrollEmployees p WHERE p.SystemEmployeeID = employeeID;
