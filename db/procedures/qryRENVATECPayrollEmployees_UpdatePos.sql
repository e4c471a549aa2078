DROP PROCEDURE IF EXISTS qryRENVATECPayrollEmployees_UpdatePos;
CREATE PROCEDURE qryRENVATECPayrollEmployees_UpdatePos(IN systemEmployeeID BIGINT, IN employementType VARCHAR(255), IN payrollAgeGroup VARCHAR(255), IN normalPayRate VARCHAR(255), IN normalAllowances VARCHAR(255), IN forceClockOn VARCHAR(255))
UPDATE PayrollEmployees p SET p.EmployementType = employementType, p.PayrollAgeGroup = payrollAgeGroup, p.NormalPayRate = normalPayRate, p.NormalAllowances = normalAllowances, p.ForceClockOn = forceClockOn WHERE p.SystemEmployeeID = systemEmployeeID;
