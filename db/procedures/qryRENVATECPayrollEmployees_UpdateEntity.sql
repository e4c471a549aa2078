DROP PROCEDURE IF EXISTS qryRENVATECPayrollEmployees_UpdateEntity;
CREATE PROCEDURE qryRENVATECPayrollEmployees_UpdateEntity(IN systemEmployeeID BIGINT, IN entityID BIGINT)
UPDATE PayrollEmployees p SET p.EntityID = entityID WHERE p.SystemEmployeeID = systemEmployeeID;
