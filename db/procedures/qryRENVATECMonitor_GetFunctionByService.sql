CREATE PROCEDURE qryRENVATECMonitor_GetFunctionByService(IN serviceType VARCHAR(50))
SELECT DISTINCT m.ServiceFunction FROM EntityMonitor m WHERE m.ServiceType = serviceType ORDER BY m.ServiceFunction;
