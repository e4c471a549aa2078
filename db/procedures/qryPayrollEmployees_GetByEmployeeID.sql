DROP PROCEDURE IF EXISTS qryPayrollEmployees_GetByEmployeeID;
CREATE PROCEDURE qryPayrollEmployees_GetByEmployeeID(IN employeeID VARCHAR(255))
SELECT p.* FROM PayrollEmployees p WHERE p.EmployeeNumber = employeeID;
