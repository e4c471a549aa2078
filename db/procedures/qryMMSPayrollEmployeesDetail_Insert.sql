DROP PROCEDURE IF EXISTS qryMMSPayrollEmployeesDetail_Insert;
CREATE PROCEDURE qryMMSPayrollEmployeesDetail_Insert(IN entityID BIGINT, IN employeeNumber VARCHAR(255), IN myEmployeeHourlyRate DECIMAL(19,4), IN systemEmployeeID BIGINT, IN baseHours DOUBLE)
INSERT INTO PayrollEmployeesDetail (EntityID, EmployeeNumber, HourlyRate, SystemEmployeeID, BaseHours) VALUES (entityID, employeeNumber, myEmployeeHourlyRate, systemEmployeeID, baseHours);
