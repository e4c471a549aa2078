DROP PROCEDURE IF EXISTS qryPayrollEmployeesDetail_GetBySystemEmployeeID;
CREATE PROCEDURE qryPayrollEmployeesDetail_GetBySystemEmployeeID(IN id BIGINT)
SELECT d.* FROM PayrollEmployeesDetail d WHERE d.SystemEmployeeID = id;
