DROP PROCEDURE IF EXISTS qryMMSEmployee_GetEmployeeIdFromPOSIdName;
CREATE PROCEDURE qryMMSEmployee_GetEmployeeIdFromPOSIdName(IN pOSIdName VARCHAR(50), IN entityId BIGINT)
SELECT p.EmployeeId FROM EmployeePOSId p WHERE p.POSIdName = pOSIdName AND p.EntityID = entityId;
