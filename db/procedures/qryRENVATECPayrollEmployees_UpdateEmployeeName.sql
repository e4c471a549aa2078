DROP PROCEDURE IF EXISTS qryRENVATECPayrollEmployees_UpdateEmployeeName;
CREATE PROCEDURE qryRENVATECPayrollEmployees_UpdateEmployeeName(IN systemEmployeeID BIGINT, IN employeeName VARCHAR(255))
UPDATE PayrollEmployees p SET p.EmployeeName = employeeName WHERE p.SystemEmployeeID = systemEmployeeID;
