DROP PROCEDURE IF EXISTS qryRENVATECPayrollEmployees_ListByEntityID;
CREATE PROCEDURE qryRENVATECPayrollEmployees_ListByEntityID(IN entityID BIGINT)
SELECT p.* FROM PayrollEmployees p WHERE p.EntityID = entityID ORDER BY p.EmployeeName;
