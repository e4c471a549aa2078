DROP PROCEDURE IF EXISTS qryMMSPayrollEmployeesDetail_ListBySystemID;
CREATE PROCEDURE qryMMSPayrollEmployeesDetail_ListBySystemID(IN employeeID BIGINT)
SELECT d.* FROM PayrollEmployeesDetail d WHERE d.SystemEmployeeID = employeeID;
