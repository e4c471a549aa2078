CREATE PROCEDURE qryRENVATECSession_RetrieveMessage(IN machineId VARCHAR(100), IN serviceType VARCHAR(50))
SELECT c.* FROM Session s JOIN SessionCommand c ON c.EntityID = s.EntityID
WHERE s.MachineID = machineId AND s.ServiceType = serviceType AND c.Status = 0 AND (c.ServiceType IS NULL OR c.ServiceType = serviceType)
ORDER BY c.SessionCommandID;
