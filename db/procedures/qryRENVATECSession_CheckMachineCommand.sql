CREATE PROCEDURE qryRENVATECSession_CheckMachineCommand(IN entityId INT, IN serviceType VARCHAR(50), IN commandType VARCHAR(50), IN commandText VARCHAR(1000))
SELECT c.* FROM SessionCommand c WHERE c.EntityID = entityId AND c.ServiceType = serviceType AND c.CommandType = commandType AND c.CommandText = commandText AND c.Status = 0 ORDER BY c.SessionCommandID DESC LIMIT 1;
