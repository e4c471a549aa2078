CREATE PROCEDURE qryRENVATECEntityMonitor_CheckAlarmSettingExists(IN entityID BIGINT, IN serviceType VARCHAR(50), IN serviceFunction VARCHAR(50))
SELECT COUNT(*) FROM EntityMonitor m WHERE m.EntityID = entityID AND m.ServiceType = serviceType AND m.ServiceFunction = serviceFunction;
