CREATE PROCEDURE qryRENVATECEntityMonitor_UpdateAlertLastSent(IN entityId BIGINT, IN serviceType VARCHAR(50), IN serviceFunction VARCHAR(50))
UPDATE EntityMonitor m SET m.AlertLastSent = UTC_TIMESTAMP() WHERE m.EntityID = entityId AND m.ServiceType = serviceType AND m.ServiceFunction = serviceFunction;
