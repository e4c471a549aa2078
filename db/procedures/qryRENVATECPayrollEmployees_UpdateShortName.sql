DROP PROCEDURE IF EXISTS qryRENVATECPayrollEmployees_UpdateShortName;
CREATE PROCEDURE qryRENVATECPayrollEmployees_UpdateShortName(IN systemEmployeeID BIGINT, IN shortName VARCHAR(255))
UPDATE PayrollEmployees p SET p.ShortName = shortName WHERE p.SystemEmployeeID = systemEmployeeID;
