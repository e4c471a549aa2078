CREATE PROCEDURE qryRENVATECSession_ClearMessage(IN machineId VARCHAR(100), IN serviceType VARCHAR(50), IN commandId INT, IN status INT)
UPDATE SessionCommand c JOIN Session s ON s.EntityID = c.EntityID AND s.MachineID = machineId AND s.ServiceType = serviceType
SET c.Status = status, c.ClearedDate = NOW() WHERE c.SessionCommandID = commandId;
